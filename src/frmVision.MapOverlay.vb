' Draws the whole map overlay into an off-screen bitmap the size of OverlayForm, then copies that
' bitmap onto OverlayForm with one DrawImage call. Each layer is drawn from shared form state: the
' search rectangle around the maximum-power point, a survey heat grid or a temperature grid or an
' estimate circle with sectors, driving arrows, fixed-probe markers, TDOA arcs or area and
' direction estimates, bread-crumb dots, the vehicle icon and a warning text. Every geographic
' position passes through ConvertLatLngDecimal2Pixels, which turns a latitude and longitude pair
' into pixel Y and X in place. For that reason GetMetersPerPixel and SetOverlayPosition must run
' before any conversion. The survey branch leaves scaled cell values in Sigs, and the temperature
' grid branch reads them on a later call.
Option Explicit On
Option Strict On

Imports System.Security.Cryptography
Imports VisionHunter.Sam

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles

Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the overlay in layers on one bitmap, in a fixed order, so later layers cover earlier
    ''' ones: heat or estimate graphics first, then probes, estimates, bread crumbs, the vehicle
    ''' icon and the warning text. Pens, brushes and fonts are created once, given new colours along
    ''' the way and disposed at the end. PosLat, PosLng, LngPixels and LatPixels are scratch
    ''' variables used by many steps, so each step sets them again before it uses them.
    ''' </summary>
    Private Sub SetDrawWindow()
        'This routine draws lines, targets, search areas, etc. on the subwindow called OverlayForm.
        'Tnis code also prints to the drawing surface, defined as PrintSurface1 as a Graphics variable.

        'Sub is called every time
        '1. When frmVision is initialized
        '2. By the Paint Event from frmDisplayData
        '3. By the Load Event from fmrDisplayData in SpectrumClearing mode when the user clicks
        '    the wand on the menu bar.

        Dim PosLat As Double
        Dim PosLng As Double
        Dim LatPixels As Integer ' Y-value
        Dim LngPixels As Integer ' X-value
        Dim PixelX As Long
        Dim PixelY As Long
        Dim Count1 As Integer
        Dim Count2 As Integer
        Dim PenWidth As Integer
        Dim PixelWidth As Integer
        Dim IconRadius As Integer
        Dim MyPen As Pen 'Draws outlines
        Dim MyBrush As SolidBrush 'Draws inside surfaces
        Dim MyFont As Font
        Dim Size1 As Size
        Dim RasterOffset As Point

        ' Full-screen trace mode hides OverlayForm, and map loading leaves it as it is. In both cases
        ' nothing is drawn.
        If (FullScreenTraceMode OrElse LoadingMaps) Then
            OverlayForm.Visible = Not FullScreenTraceMode
            Exit Sub
        End If

        ' Both calls run before the first ConvertLatLngDecimal2Pixels below. MetersPerPixel is
        ' also read later by the direction-pie branch.
        GetMetersPerPixel()
        SetOverlayPosition()

        ' Collects garbage before several bitmaps the size of the overlay or the search area are
        ' allocated in this call.
        GC.Collect()

        PenWidth = 3
        ' The pen starts 1 pixel wide. Its colour and width are changed by later steps, so each
        ' step sets the ones it needs before it draws.
        MyPen = New Pen(Color.Black, 1) 'Create Pen
        MyBrush = New SolidBrush(Color.Black)
        MyFont = New Font("Arial", CSng(MenuFontSize), FontStyle.Bold)
        ' All drawing goes to this bitmap and not to the form, so OverlayForm gets the finished
        ' frame in one copy at the end.
        Dim DrawImage1 As New System.Drawing.Bitmap(OverlayForm.Width, OverlayForm.Height)
        Dim PrintSurface1 As Graphics = Graphics.FromImage(DrawImage1)

        'Erase the Drawing Surface
        PrintSurface1.Clear(Color.White) 'Change 10/24/2015

        'If raster map, Find which portion of map to display
        PosLat = MaxPwrLatitude
        ' The maximum-power position is the centre of the search area. These two variables are
        ' reused as scratch below, and they hold degrees only until the conversion further down.
        PosLng = MaxPwrLongitude

        'Area that the user peers through
        'PosLat and PosLng in degrees
        SearchGridBounds = New RectangleF(CSng(PosLng - HalfGridWidth / MetersPerDegreeLng), _
        CSng(PosLat - HalfGridWidth / MetersPerDegreeLat), _
        CSng(2 * HalfGridWidth / MetersPerDegreeLng), _
         CSng(2 * HalfGridWidth / MetersPerDegreeLat))

        'Draw Border - Search Rectangle for scanning imagery
        Dim MapRectL As Double = SearchGridBounds.Left
        ' SearchGridBounds is in degrees, centred on the maximum-power point and 2 * HalfGridWidth metres
        ' wide. With 500 m and 80000 m per degree of longitude, it spans 0.0125 degrees.
        Dim MapRectT As Double = SearchGridBounds.Top
        ' Passing Top as the latitude and Left as the longitude gives the pixel Y and X of one
        ' corner.
        ConvertLatLngDecimal2Pixels(MapRectT, MapRectL) 'MapRectT and MapRectL are converted from degrees to pixels
        Dim MapRectR As Double = SearchGridBounds.Right
        Dim MapRectB As Double = SearchGridBounds.Bottom
        ConvertLatLngDecimal2Pixels(MapRectB, MapRectR) 'MapRectB and MapRectR are converted from degrees to pixels
        ' The converted corners can come out in either order, because a lower latitude can give a
        ' larger pixel Y. The swaps make L <= R and T <= B, which the sizes, grid steps and
        ' rectangle drawing below all rely on.
        If MapRectL > MapRectR Then
            dSwap(MapRectL, MapRectR)
        End If
        If MapRectT > MapRectB Then
            dSwap(MapRectT, MapRectB)
        End If

        MyPen.Width = 1!
        ' From here on PosLat is the pixel Y and PosLng the pixel X of the maximum-power point.
        ' PointMax in the survey branch is built from these values.
        ConvertLatLngDecimal2Pixels(PosLat, PosLng) 'PosLat and PosLng are converted from degrees to pixels

        ' Every drawing step up to the final copy reads ImageList1.Images(0) or sits behind this
        ' test, so an empty image list leaves only the white background.
        If Not ImageList1.Images.Count = 0 Then

            'Draw Fingerprints
            If (OperationMode = Modes.SingleEmitter) OrElse _
            (OperationMode = Modes.SurveyDriving) Then

                ' The heat grid, the estimate circle and the driving arrows need positive scales
                ' and either channel-power detection or the flux-density checkbox.
                If ((MetersPerDegreeLat > 0.000001) AndAlso (MetersPerDegreeLng > 0.000001)) AndAlso _
                    ((PowerDetectionMode = PowerModes.ChannelPower) Or chkShowLocationWithFluxDensity.Checked = True) Then
                    'The above prevents the "Height and width must be greater than 1" every time
                    'the program is run.  Unclear why this happens.  Please remember this solution 
                    '10/31/2015
                    IconRadius = CInt((Math.Sqrt(ImageList1.Images(0).Width ^ 2 _
                                      + ImageList1.Images(0).Height ^ 2) + 0.5) / 2)

                    ' A survey heat grid is drawn only after more than 35 points. Other cases fall
                    ' through to the estimate or arrow branches below.
                    If (OperationMode = Modes.SurveyDriving) AndAlso (PointCounter > 35) Then
                        'Progressive display and display more often later in survey

                        Dim Sig As Single = 0 'average relative signal
                        Dim PointMax As New PointF(CSng(PosLng), CSng(PosLat))
                        Dim PointX As Single
                        Dim PointY As Single
                        ' Factor from overlay pixels to physical screen pixels for CopyFromScreen.
                        ' For example, a SystemDPI of 144 and a DpiX of 96 give 1.5, so a
                        ' 200-pixel-wide area needs a 300-pixel raster.
                        Dim ScreenMultiplier As Single = CSng(SystemDPI / PrintSurface1.DpiX)
                        ' Size1 is the search rectangle in overlay pixels. The final copy test
                        ' also reads it.
                        Size1 = New Size(CInt(MapRectR - MapRectL), CInt(MapRectB - MapRectT))
                        If (Size1.Height > 0) AndAlso (Size1.Width > 0) Then
                            Dim PrintArea As Size
                            Dim drawRaster1 As Bitmap
                            Dim PrintSurface2 As Graphics
                            PrintArea = Size1
                            'Create and use a small Bitmap
                            If (Size1.Height < 4000) AndAlso (Size1.Width < 4000) Then
                                PrintArea = Size1
                                drawRaster1 = New Bitmap(CInt(ScreenMultiplier * Size1.Width), CInt(ScreenMultiplier * Size1.Height))
                                RasterOffset = New Point(CInt(MapRectL), CInt(MapRectT))
                            Else
                                If Size1.Width > Size1.Height Then
                                    PrintArea = New Size(4000, CInt(Size1.Height / Size1.Width * 4000))
                                Else
                                    PrintArea = New Size(CInt(Size1.Width / Size1.Height * 4000), 4000)
                                End If
                                drawRaster1 = New Bitmap(CInt(ScreenMultiplier * PrintArea.Width), CInt(ScreenMultiplier * PrintArea.Height))
                                RasterOffset = New Point(CInt(MapRectL + (Size1.Width - PrintArea.Width) / 2), CInt(MapRectT + (Size1.Height - PrintArea.Height) / 2))
                            End If

                            '2. Gather 
                            PrintSurface2 = Graphics.FromImage(drawRaster1)
                            ' The area on OverlayForm is filled white first, and then the screen
                            ' pixels at that place are copied into the raster. The heat cells are
                            ' painted over that copy.
                            Dim ScreenUpperLeftCorner As Point = OverlayForm.PointToScreen(RasterOffset)
                            ' Screen coordinates are scaled by the same factor as the raster, so
                            ' the copied pixels line up with the scaled bitmap.
                            ScreenUpperLeftCorner.X = CInt(ScreenMultiplier * ScreenUpperLeftCorner.X)
                            ScreenUpperLeftCorner.Y = CInt(ScreenMultiplier * ScreenUpperLeftCorner.Y)
                            Using FormSurface As Graphics = OverlayForm.CreateGraphics()
                                FormSurface.FillRectangle(Brushes.White, RasterOffset.X - 1, RasterOffset.Y - 1, PrintArea.Width, PrintArea.Height)
                            End Using
                            ' The raster now holds what is on screen behind the search area, so
                            ' transparent heat cells show it through.
                            PrintSurface2.CopyFromScreen(ScreenUpperLeftCorner.X, ScreenUpperLeftCorner.Y, 0, 0, drawRaster1.Size)

                            '3. Compute Average Power
                            Dim ygrid As Double = (MapRectB - MapRectT) / 50
                            Dim xgrid As Double = (MapRectR - MapRectL) / 50

                            Dim SigMax As Double = 0.0#

                            For Count1 = 0 To 50
                                ' Each column is sampled half a step left of its index. Each row
                                ' is sampled half a step above the bottom edge plus its index, so
                                ' row 50 lies half a step above the top.
                                LngPixels = CInt(MapRectL + (Count1 - 0.5) * xgrid)
                                For Count2 = 0 To 50
                                    Sigs(Count1, Count2) = 0.0#
                                    LatPixels = CInt(MapRectB - (Count2 + 0.5) * ygrid)
                                    ' The pixel distance from the cell's sample point to the
                                    ' maximum-power point. It is the threshold for the points
                                    ' counted next.
                                    Dim MaxDistance As Double = Math.Sqrt((LngPixels - PointMax.X) ^ 2 + (LatPixels - PointMax.Y) ^ 2)
                                    Dim Count3 As Integer = 0
                                    ' At most 121 measurements are sampled, evenly spread over
                                    ' MeasPoints. With 1001 points the step is 1000/120, so Count4
                                    ' = 60 picks point 500. With 121 points or fewer, every point
                                    ' is used.
                                    For Count4 As Integer = 0 To Math.Min(MeasPoints.Count - 1, 120)
                                        Count3 = CInt((MeasPoints.Count - 1) * Count4 / Math.Min(MeasPoints.Count - 1, 120))
                                        Sig = MeasPoints(Count3).Power

                                        'Convert latitude and longitude from radians to pixels
                                        PosLat = MeasPoints(Count3).LatRad * 180 / Math.PI
                                        PosLng = MeasPoints(Count3).LngRad * 180 / Math.PI
                                        If (Math.Abs(PosLat) <= 90.0#) AndAlso (Math.Abs(PosLng) <= 180.0#) Then 'Check Legality
                                            'Convert latitude and longitude from degrees to pixels
                                            ConvertLatLngDecimal2Pixels(PosLat, PosLng)
                                            Dim DistanceToPoint As Double = Math.Sqrt((LngPixels - PosLng) ^ 2 + (LatPixels - PosLat) ^ 2)
                                            ' A measurement adds to a cell only when it lies
                                            ' nearer to the cell than the maximum-power point
                                            ' does. It adds (Sig - PowerBarMax) / PowerBarMax, so
                                            ' a Sig of -60 with a PowerBarMax of -40 adds 0.5.
                                            If DistanceToPoint < MaxDistance Then
                                                Sigs(Count1, Count2) += (Sig - PowerBarMax) / PowerBarMax
                                            End If
                                        End If

                                    Next
                                    ' SigMax starts at 0, so a negative cell sum never becomes the
                                    ' maximum.
                                    If Sigs(Count1, Count2) > SigMax Then
                                        SigMax = Sigs(Count1, Count2)
                                    End If
                                Next
                            Next

                            '4. Paint New Points
                            Dim PixelHeight As Integer = 0
                            For Count1 = 0 To 50
                                ' PointX is the column's left edge in raster pixels. PixelWidth
                                ' reaches to the next column's edge, so rounding leaves no gaps
                                ' between columns.
                                PointX = CInt((ScreenMultiplier * (MapRectL - RasterOffset.X + _
                                        (Count1 - 0.5) * xgrid)))
                                PixelWidth = CInt((ScreenMultiplier * (MapRectL - RasterOffset.X + _
                                        (Count1 + 0.5) * xgrid)) - PointX)
                                ' PixelHeight starts at the bottom edge of row 0. Each row's
                                ' height is the previous row top minus this row top, and then this
                                ' row top becomes the next bottom.
                                PixelHeight = CInt((ScreenMultiplier * (MapRectB - RasterOffset.Y + 0.5 * ygrid)))
                                For Count2 = 0 To 50
                                    ' This rescales each cell sum to 0..155 with a fourth root, so
                                    ' the strongest cell gets 0 and a cell at SigMax/16 gets 155 *
                                    ' (1 - 0.5) = 77.5. A cell with no positive sum, or every cell
                                    ' when none has one, gets 155. Sigs keeps these scaled values
                                    ' after this loop, and the temperature grid branch reads them
                                    ' as GridColors indexes on later redraws.
                                    Sigs(Count1, Count2) = CSng(155 * (1 - If(SigMax > 0, Math.Max(Sigs(Count1, Count2) / SigMax, 0), 0) ^ 0.25))
                                    PointY = CInt((ScreenMultiplier * (MapRectB - RasterOffset.Y - _
                                              (Count2 + 0.5) * ygrid)))
                                    PixelHeight = CInt((PixelHeight - PointY))

                                    Try
                                        ' Alpha equals the scaled value, so the strongest cell (0)
                                        ' is fully transparent with a colour of 255, 125, 100. A
                                        ' weakest cell (155) has alpha 155 and a colour of 100,
                                        ' 125, 255.
                                        MyBrush.Color = Color.FromArgb(CInt(Sigs(Count1, Count2)), CInt(255 - Sigs(Count1, Count2)), 125, CInt(100 + Sigs(Count1, Count2)))
                                        PrintSurface2.FillRectangle(MyBrush, PointX, PointY, PixelWidth, PixelHeight)

                                    Catch ex As Exception
                                        ' A failed fill ends only the current column. Its
                                        ' remaining rows keep the copied screen background, and
                                        ' the next column is still drawn.
                                        Exit For
                                    End Try
                                    PixelHeight = CInt(PointY)
                                Next
                            Next

                            ' Drawing at PrintArea size scales the raster back from screen pixels
                            ' to overlay pixels, which undoes ScreenMultiplier.
                            PrintSurface1.DrawImage(drawRaster1, RasterOffset.X, RasterOffset.Y, _
                                                     PrintArea.Width, PrintArea.Height)
                            PrintSurface2.Dispose()
                            drawRaster1.Dispose() 'Remove Bitmap from memory
                        End If

                        'If the mode is survey, draw the mobile location
                        'Render the compass heading arrow
                        DrawLinesOnControl(PrintSurface1, MapRectL, MapRectT, MapRectR, MapRectB, PosLat, PosLng)

                    ElseIf (GoodEstimate _
                    AndAlso (EstimatedRadius > 0.0# And EstimatedRadius < 5000.0#)) And (BreakPause = False) Then 'If a good estimate gather data
                        ' If a circle was drawn before and the receiver is connected, the new
                        ' centre moves 20 % of the way from the last drawn centre toward the
                        ' estimate. For example, a last latitude of 40.0 and an estimate of 40.01
                        ' draw at 40.002. The estimate itself is in radians and is changed to
                        ' degrees first.
                        If LastDrawnCirclePosition.Latitude <> 0.0# OrElse _
                                            LastDrawnCirclePosition.Latitude <> 0.0# Then
                            If Connected Then
                                PosLat = LastDrawnCirclePosition.Latitude + 0.2 * ((EstimatedLatitude * 180.0# / Math.PI) - LastDrawnCirclePosition.Latitude)
                                PosLng = LastDrawnCirclePosition.Longitude + 0.2 * ((EstimatedLongitude * 180.0# / Math.PI) - LastDrawnCirclePosition.Longitude)
                            Else
                                PosLat = EstimatedLatitude * 180.0# / Math.PI
                                PosLng = EstimatedLongitude * 180.0# / Math.PI
                            End If
                        Else
                            PosLat = EstimatedLatitude * 180.0# / Math.PI
                            PosLng = EstimatedLongitude * 180.0# / Math.PI
                        End If


                        ' The smoothed centre is saved in degrees before the pixel conversion, so
                        ' the next redraw smooths from this point.
                        LastDrawnCirclePosition.Latitude = PosLat
                        LastDrawnCirclePosition.Longitude = PosLng
                        LastDrawnCirclePosition.Size = CSng(EstimatedRadius)

                        'Convert latitude and longitude values from degrees to pixels
                        ConvertLatLngDecimal2Pixels(PosLat, PosLng)

                        ' Zero-height bounds come from a HalfGridWidth of zero, and then none of
                        ' the grid or circle layers is drawn.
                        If SearchGridBounds.Top <> SearchGridBounds.Bottom Then
                            ' The temperature grid uses the same raster sizing, screen copy and
                            ' cell geometry as the survey grid. The whole grid is wrapped in Try,
                            ' so a failure writes "20." and a message to the console, and the grid
                            ' is left out of this frame.
                            If ShowTemperatureGrid Then
                                Dim ScreenMultiplier As Single
                                ScreenMultiplier = CSng(SystemDPI / PrintSurface1.DpiX)
                                Size1 = New Size(CInt(MapRectR - MapRectL), CInt(MapRectB - MapRectT))
                                If (Size1.Height > 0) AndAlso (Size1.Width > 0) Then
                                    Dim PrintArea As Size
                                    Dim drawRaster1 As Bitmap
                                    Dim PrintSurface2 As Graphics

                                    Try
                                        GC.Collect()

                                        PrintArea = Size1
                                        'Create and use a small Bitmap
                                        If (Size1.Height < 4000) AndAlso (Size1.Width < 4000) Then
                                            PrintArea = Size1
                                            drawRaster1 = New Bitmap(CInt(ScreenMultiplier * Size1.Width), CInt(ScreenMultiplier * Size1.Height))
                                            RasterOffset = New Point(CInt(MapRectL), CInt(MapRectT))
                                        Else
                                            If Size1.Width > Size1.Height Then
                                                PrintArea = New Size(4000, CInt(Size1.Height / Size1.Width * 4000))
                                            Else
                                                PrintArea = New Size(CInt(Size1.Width / Size1.Height * 4000), 4000)
                                            End If
                                            drawRaster1 = New Bitmap(CInt(ScreenMultiplier * PrintArea.Width), CInt(ScreenMultiplier * PrintArea.Height))
                                            RasterOffset = New Point(CInt(MapRectL + (Size1.Width - PrintArea.Width) / 2), CInt(MapRectT + (Size1.Height - PrintArea.Height) / 2))
                                        End If

                                        '2. Gather 
                                        PrintSurface2 = Graphics.FromImage(drawRaster1)
                                        Dim ScreenUpperLeftCorner As Point = OverlayForm.PointToScreen(RasterOffset)
                                        ScreenUpperLeftCorner.X = CInt(ScreenMultiplier * ScreenUpperLeftCorner.X)
                                        ScreenUpperLeftCorner.Y = CInt(ScreenMultiplier * ScreenUpperLeftCorner.Y)
                                        Using FormSurface As Graphics = OverlayForm.CreateGraphics()
                                            FormSurface.FillRectangle(Brushes.White, RasterOffset.X - 1, RasterOffset.Y - 1, PrintArea.Width, PrintArea.Height)
                                        End Using
                                        PrintSurface2.CopyFromScreen(ScreenUpperLeftCorner.X, ScreenUpperLeftCorner.Y, 0, 0, drawRaster1.Size)

                                        '3. Compute grid cell size
                                        Dim ygrid As Double = (MapRectB - MapRectT) / 50
                                        Dim xgrid As Double = (MapRectR - MapRectL) / 50

                                        '4. Paint New Points
                                        Dim PixelHeight As Integer = 0
                                        For Count1 = 0 To 50
                                            LngPixels = CInt((ScreenMultiplier * (MapRectL - RasterOffset.X + _
                                                                (Count1 - 0.5) * xgrid)))
                                            PixelWidth = CInt((ScreenMultiplier * (MapRectL - RasterOffset.X + _
                                                                    (Count1 + 0.5) * xgrid)) - LngPixels)
                                            PixelHeight = CInt((ScreenMultiplier * (MapRectB - RasterOffset.Y + 0.5 * ygrid)))
                                            For Count2 = 0 To 50
                                                LatPixels = CInt((ScreenMultiplier * (MapRectB - RasterOffset.Y - _
                                                                  (Count2 + 0.5) * ygrid)))
                                                PixelHeight = PixelHeight - LatPixels

                                                Try
                                                    ' The Sigs values are 0 to 155 after the survey
                                                    ' branch, so GridColors needs at least 156 entries.
                                                    ' A bad index throws and ends that column.
                                                    MyBrush.Color = GridColors(CInt(Sigs(Count1, Count2)))
                                                    PrintSurface2.FillRectangle(MyBrush, LngPixels, LatPixels, PixelWidth, PixelHeight)

                                                Catch ex As Exception
                                                    Exit For
                                                End Try

                                                PixelHeight = LatPixels
                                            Next
                                        Next

                                        PrintSurface1.DrawImage(drawRaster1, RasterOffset.X, RasterOffset.Y, _
                                                                 PrintArea.Width, PrintArea.Height)
                                        PrintSurface2.Dispose()
                                        drawRaster1.Dispose()
                                    Catch ex As Exception
                                        Console.WriteLine("20. " & ex.Message)
                                    End Try
                                End If
                                'Render the compass heading arrow 
                                DrawLinesOnControl(PrintSurface1, MapRectL, MapRectT, MapRectR, MapRectB, PosLat, PosLng)

                            Else 'Draw Estimation Circle and Sectors
                                ' Detect Collisions

                                Dim Displayed_Radius As Integer = CInt(Math.Ceiling(EstimatedRadius))
                                'Render the compass heading arrow
                                DrawLinesOnControl(PrintSurface1, MapRectL, MapRectT, MapRectR, MapRectB, PosLat, PosLng)
                                ' EstimatedRadius, rounded up, is used as a pixel radius. The
                                ' circle is drawn only if it is narrower than half the overlay
                                ' width.
                                If (Displayed_Radius < OverlayForm.Width \ 2) AndAlso (Displayed_Radius > 0) Then
                                    ' The top-left corner of the circle's bounding square. The
                                    ' square is 2r + 1 pixels on each side.
                                    LngPixels = CInt(PosLng) - Displayed_Radius
                                    LatPixels = CInt(PosLat) - Displayed_Radius
                                    MyBrush.Color = CircleColor1
                                    MyPen.Color = Color.Black
                                    Dim ScreenMultiplier As Single = CSng(SystemDPI / PrintSurface1.DpiX)
                                    Size1 = New Size(2 * Displayed_Radius + 1, 2 * Displayed_Radius + 1)
                                    Dim drawRaster1 As New Bitmap(CInt(ScreenMultiplier * Size1.Width), CInt(ScreenMultiplier * Size1.Height))
                                    Dim PrintSurface2 As Graphics = Graphics.FromImage(drawRaster1)
                                    RasterOffset = New Point(LngPixels, LatPixels)
                                    Dim ScreenUpperLeftCorner As Point = OverlayForm.PointToScreen(RasterOffset)
                                    ScreenUpperLeftCorner.X = CInt(ScreenMultiplier * ScreenUpperLeftCorner.X)
                                    ScreenUpperLeftCorner.Y = CInt(ScreenMultiplier * ScreenUpperLeftCorner.Y)
                                    Using FormSurface As Graphics = OverlayForm.CreateGraphics()
                                        FormSurface.FillRectangle(Brushes.White, RasterOffset.X - 1, RasterOffset.Y - 1, Size1.Width, Size1.Height)
                                    End Using
                                    Dim PrintArea As New Size(CInt(ScreenMultiplier * Size1.Width), CInt(ScreenMultiplier * Size1.Height))
                                    ' When the scaled raster would reach 4000 pixels on either
                                    ' side, nothing is drawn for the circle, but both objects are
                                    ' still disposed below.
                                    If (PrintArea.Height < 4000) AndAlso (PrintArea.Width < 4000) Then
                                        PrintSurface2.CopyFromScreen(ScreenUpperLeftCorner.X, ScreenUpperLeftCorner.Y, 0, 0, PrintArea)
                                        PrintSurface2.DrawEllipse(MyPen, 0, 0, CInt(ScreenMultiplier * 2 * Displayed_Radius), CInt(ScreenMultiplier * 2 * Displayed_Radius))
                                        ' The circle is split into 72 slivers of 5 degrees. A
                                        ' sliver is marked when any measurement in range lies in
                                        ' that direction from the estimate.
                                        Dim Collision() As Boolean = New Boolean(71) {}
                                        Dim LeftPoint As Integer = 0
                                        Dim RightPoint As Integer = MeasPoints.Count - 1
                                        ' A valid selection (right > left, left >= 0) limits the
                                        ' points that are checked, and the clamps keep both ends
                                        ' inside MeasPoints.
                                        If SelectionRight > SelectionLeft And SelectionLeft > -1 Then
                                            LeftPoint = SelectionLeft
                                            RightPoint = SelectionRight
                                        End If

                                        LeftPoint = Math.Max(LeftPoint, 0)
                                        RightPoint = Math.Min(RightPoint, MeasPoints.Count - 1)

                                        For CountP As Integer = LeftPoint To RightPoint
                                            PosLat = MeasPoints(CountP).LatRad
                                            PosLng = MeasPoints(CountP).LngRad

                                            ' Atan2(delta longitude, delta latitude), both in
                                            ' radians, gives the bearing clockwise from north. For
                                            ' example, a point due east gives 90, which is sliver
                                            ' 18. A bearing of 359.7 rounds to 360 and gives 72,
                                            ' which the range check drops.
                                            Dim Sliver As Integer = (CInt((Math.Atan2(PosLng - EstimatedLongitude, PosLat - EstimatedLatitude) * 180.0# / Math.PI + 360) Mod 360) \ 5)
                                            If (Sliver >= 0) AndAlso (Sliver < 72) Then
                                                Collision(Sliver) = True
                                            End If

                                        Next

                                        Dim MyBrush2 As New SolidBrush(CircleColor2)
                                        For Count2 = 0 To 71
                                            If Collision(Count2) Then
                                                ' GDI+ angles go clockwise from east, so subtracting
                                                ' 90 starts sliver 0 at north. Slivers that hold
                                                ' points are filled with CircleColor1, and empty
                                                ' slivers with CircleColor2.
                                                PrintSurface2.FillPie(MyBrush, 0, 0, ScreenMultiplier * 2 * Displayed_Radius, ScreenMultiplier * 2 * Displayed_Radius, 5 * Count2 - 90, 5.0!)
                                            Else
                                                PrintSurface2.FillPie(MyBrush2, 0, 0, ScreenMultiplier * 2 * Displayed_Radius, ScreenMultiplier * 2 * Displayed_Radius, 5 * Count2 - 90, 5.0!)
                                            End If
                                        Next
                                        MyBrush2.Dispose()
                                        ' Drawn back at Size1 so the scaled raster fits the
                                        ' unscaled circle area.
                                        PrintSurface1.DrawImage(drawRaster1, RasterOffset.X, RasterOffset.Y, Size1.Width, Size1.Height)
                                    End If
                                    PrintSurface2.Dispose()
                                    drawRaster1.Dispose()
                                End If
                            End If
                        End If
                    ElseIf PointCounter > 35 Then
                        'In Driving mode draw target and direction arrow to let the driver see where the
                        'vehicle is and which way it is pointing
                        Dim ArrowPen As New Pen(Color.Green, 10)
                        ' The vehicle position is changed from radians to degrees and then to
                        ' pixels. Each arrow starts at the icon's edge and ends 50 pixels from the
                        ' vehicle.
                        If ArrowDirection <> Direction.None Then
                            PosLat = MobileLatitude * 180 / System.Math.PI
                            PosLng = MobileLongitude * 180 / System.Math.PI
                            ConvertLatLngDecimal2Pixels(PosLat, PosLng)
                            ArrowPen.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor
                            If ArrowDirection = Direction.Forward Then
                                ' The arrow tail starts IconRadius px from the vehicle,
                                ' which is half the diagonal of the icon. A 32 x 32 icon gives
                                ' CInt(45.75 / 2) = 23. The arrow head sits 50 px out. Pixel Y
                                ' grows downward, so a larger Arrow1Angle turns clockwise on
                                ' screen.
                                LngPixels = CInt(PosLng) + CInt(IconRadius * Math.Cos(Arrow1Angle))
                                LatPixels = CInt(PosLat) + CInt(IconRadius * Math.Sin(Arrow1Angle))
                                PixelX = CInt(PosLng) + CInt(50 * Math.Cos(Arrow1Angle))
                                PixelY = CInt(PosLat) + CInt(50 * Math.Sin(Arrow1Angle))
                                PrintSurface1.DrawLine(ArrowPen, LngPixels, LatPixels, PixelX, PixelY)
                            ElseIf ArrowDirection = Direction.LeftRight Then
                                ' LeftRight draws two arrows, at the heading plus and minus 90
                                ' degrees.
                                LngPixels = CInt(PosLng) + CInt(IconRadius * Math.Cos(Arrow1Angle + (Math.PI / 2)))
                                LatPixels = CInt(PosLat) + CInt(IconRadius * Math.Sin(Arrow1Angle + (Math.PI / 2)))
                                PixelX = CInt(PosLng) + CInt(50 * Math.Cos(Arrow1Angle + (Math.PI / 2)))
                                PixelY = CInt(PosLat) + CInt(50 * Math.Sin(Arrow1Angle + (Math.PI / 2)))
                                PrintSurface1.DrawLine(ArrowPen, LngPixels, LatPixels, PixelX, PixelY)
                                LngPixels = CInt(PosLng) + CInt(IconRadius * Math.Cos(Arrow1Angle - (Math.PI / 2)))
                                LatPixels = CInt(PosLat) + CInt(IconRadius * Math.Sin(Arrow1Angle - (Math.PI / 2)))
                                PixelX = CInt(PosLng) + CInt(50 * Math.Cos(Arrow1Angle - (Math.PI / 2)))
                                PixelY = CInt(PosLat) + CInt(50 * Math.Sin(Arrow1Angle - (Math.PI / 2)))
                                PrintSurface1.DrawLine(ArrowPen, LngPixels, LatPixels, PixelX, PixelY)
                            ElseIf ArrowDirection = Direction.Back Then
                                ' Back points the arrow opposite to Arrow1Angle.
                                LngPixels = CInt(PosLng) + CInt(IconRadius * Math.Cos(Arrow1Angle + (Math.PI)))
                                LatPixels = CInt(PosLat) + CInt(IconRadius * Math.Sin(Arrow1Angle + (Math.PI)))
                                PixelX = CInt(PosLng) + CInt(50 * Math.Cos(Arrow1Angle + (Math.PI)))
                                PixelY = CInt(PosLat) + CInt(50 * Math.Sin(Arrow1Angle + (Math.PI)))
                                PrintSurface1.DrawLine(ArrowPen, LngPixels, LatPixels, PixelX, PixelY)
                            End If
                        End If

                        ArrowPen.Dispose()

                    End If

                    MyPen.Width = 2

                    'Draw Border - Search Rectangle for scanning imagery
                    If System.Math.Abs(MapRectL - MapRectR) < 4000 Then
                        PrintSurface1.DrawRectangle(MyPen, CInt(MapRectL), CInt(MapRectT), CInt(MapRectR - MapRectL), CInt(MapRectB - MapRectT))

                        'Draw a BLACK, OPAQUE, FILLED RECTANGLE UNDER the words "Search Boundary"
                        Dim MyFont1 As New Font("Arial", 10, FontStyle.Regular)

                        'Pre-storing of the Size Object instead of reacquiring it should make this
                        'routine faster when called repeatedly.
                        Dim SizeF1 As SizeF = PrintSurface1.MeasureString("Search Boundary", MyFont1)
                        ' The label is drawn only if it fits within 85 % of the rectangle width,
                        ' so it does not hang over a small box.
                        If SizeF1.Width < CInt(0.85 * (MapRectR - MapRectL)) Then
                            PrintSurface1.FillRectangle(Brushes.Black, CInt(MapRectL), CInt(MapRectT), SizeF1.Width, SizeF1.Height)

                            PrintSurface1.DrawString("Search Boundary", MyFont1, Brushes.White, CInt(MapRectL), CInt(MapRectT))
                        End If

                        MyFont1.Dispose()
                    End If

                End If
            End If


            'Draw circles around Base Stations on map in FixedProbes mode
            If OperationMode = Modes.FixedProbes Then
                Dim Probe As ProbeInfo = New ProbeInfo
                ' Each list item's Tag must be a ProbeInfo, or CType throws. A station in range
                ' gets two black rings with radii 3 and 6, which are 7 and 13 pixels across.
                For CountS As Integer = 0 To lstBaseStations.Items.Count - 1
                    Probe = CType(lstBaseStations.Items.Item(CountS).Tag, ProbeInfo)
                    If (Math.Abs(Probe.Latitude) <= 90.0#) AndAlso (Math.Abs(Probe.Longitude) <= 180.0#) Then 'Check Legality
                        ConvertLatLngDecimal2Pixels(Probe.Latitude, Probe.Longitude)
                        PenWidth = 3
                        MyPen.Color = Color.Black
                        LngPixels = CInt(Probe.Longitude)
                        LatPixels = CInt(Probe.Latitude)
                        For Count1 = 1 To 2
                            PrintSurface1.DrawEllipse(MyPen, LngPixels - PenWidth, LatPixels - PenWidth, 2 * PenWidth + 1, 2 * PenWidth + 1)
                            PenWidth += 3
                        Next
                    End If
                Next

                MyBrush.Color = Color.Green
                PenWidth = 7
                Dim MyFont1 As New Font("Arial", 10)
                Dim MyBrush1 As New SolidBrush(Color.Yellow)
                Dim SizeF1 As SizeF = PrintSurface1.MeasureString("2", MyFont1)
                ' DeltaY is half the text height minus one, so the digit sits vertically centred
                ' on the dot.
                Dim DeltaY As Integer = CInt(SizeF1.Height / 2) - 1
                SizeF1 = PrintSurface1.MeasureString("2", MyFont1)
                Dim DeltaX As Integer = CInt(SizeF1.Width / 2) - 2
                ' Only FixedProbe entries 0 to 2 that have a non-empty URL are drawn.
                For Count1 = 0 To 2
                    Probe = CType(FixedProbe(Count1), ProbeInfo)
                    If Not IsNothing(Probe.URL) AndAlso Probe.URL.Length > 0 Then
                        PosLng = Probe.Longitude
                        PosLat = Probe.Latitude
                        ConvertLatLngDecimal2Pixels(PosLat, PosLng)
                        PixelX = CInt(PosLng)
                        PixelY = CInt(PosLat)
                        ' The pie is 100 pixels across and its 120-degree sweep is centred on
                        ' Sector, measured clockwise from north. For example, a Sector of 0 starts
                        ' at 210 and ends at 330, centred on 270, which is up. A Sector of 90
                        ' centres on east.
                        PrintSurface1.DrawPie(MyPen, PixelX - 50, PixelY - 50, 100, 100, CType(CInt(FixedProbe(Count1).Sector - (30 * 2) + 270), Single), 120)
                        PrintSurface1.FillEllipse(MyBrush, PixelX - PenWidth, PixelY - PenWidth, 2 * PenWidth + 1, 2 * PenWidth + 1)
                        DeltaX = 4
                        ' Probes are labelled 1 to 3 in yellow on a green dot with a radius of 7
                        ' pixels.
                        PrintSurface1.DrawString((Count1 + 1).ToString, MyFont1, MyBrush1, CInt(PixelX) - DeltaX, CInt(PixelY) - DeltaY)
                    End If
                Next

                If FixedProbeSource.Power = 1 Then 'Check to see if mobile location has been plotted

                    MyPen.Color = Color.Red
                    ' Here PosLat holds the longitude and PosLng the latitude. The call still
                    ' passes the latitude first, so afterwards PosLat is the pixel X and PosLng
                    ' the pixel Y.
                    PosLat = FixedProbeSource.Longitude
                    PosLng = FixedProbeSource.Latitude

                    'Convert latitude and longitude from degrees to pixels
                    ConvertLatLngDecimal2Pixels(PosLng, PosLat)

                    LngPixels = CInt(PosLat) 'x
                    LatPixels = CInt(PosLng) 'y

                    PenWidth = 3

                    ' The source position gets two red rings with the same radii as the base
                    ' stations.
                    For Count1 = 1 To 2
                        PrintSurface1.DrawEllipse(MyPen, LngPixels - PenWidth, LatPixels - PenWidth, 2 * PenWidth + 1, 2 * PenWidth + 1)
                        PenWidth += 3
                    Next
                End If
                MyBrush1.Dispose()
                MyFont1.Dispose()
            End If


            MyPen.Color = Color.DarkGreen
            MyPen.Width = 4
            'Draws frequency dependent TDOA Arcs, Direction Arcs, and estimated location circle
            If Estimate.EstimationMode = Estimation.Modes.TDOA Then 'Draw Arcs
                Dim CountA As Integer
                Dim OldY As Double
                Dim OldX As Double
                Dim NewY As Double
                Dim NewX As Double
                Dim CArc As Integer
                Dim ArcColor() As Color = New Color() {Color.Orange, Color.Blue, Color.Green}
                ' Arcs 1 to 3 are drawn as polylines in orange, blue and green. Each point's Y is
                ' the latitude and X the longitude. An arc with one point draws nothing, and a
                ' Nothing arc is skipped.
                For CArc = 1 To 3
                    If Not IsNothing(Estimate.TDOA_Arc(CArc)) Then
                        MyPen.Color = ArcColor(CArc - 1)
                        OldY = Estimate.TDOA_Arc(CArc)(0).Y
                        OldX = Estimate.TDOA_Arc(CArc)(0).X
                        ConvertLatLngDecimal2Pixels(OldY, OldX)
                        For CountA = 1 To Estimate.TDOA_Arc(CArc).Length - 1
                            NewY = Estimate.TDOA_Arc(CArc)(CountA).Y
                            NewX = Estimate.TDOA_Arc(CArc)(CountA).X
                            ConvertLatLngDecimal2Pixels(NewY, NewX)
                            PrintSurface1.DrawLine(MyPen, CInt(OldX), CInt(OldY), CInt(NewX), CInt(NewY))
                            OldY = NewY
                            OldX = NewX
                        Next
                    End If
                Next

            ElseIf Estimate.EstimationMode = Estimation.Modes.Area Then
                Dim Lat = Estimate.Latitude
                Dim Lng = Estimate.Longitude
                ConvertLatLngDecimal2Pixels(Lat, Lng)
                ' The ellipse's width and height are Estimate.Radius pixels, centred on the
                ' converted estimate position.
                PrintSurface1.DrawEllipse(MyPen, CSng(Lng - Estimate.Radius / 2), CSng(Lat - Estimate.Radius / 2), CSng(Estimate.Radius), CSng(Estimate.Radius))
            ElseIf Estimate.EstimationMode = Estimation.Modes.Direction Then
                Dim Lat = Estimate.Latitude
                Dim Lng = Estimate.Longitude
                ConvertLatLngDecimal2Pixels(Lat, Lng)
                ' The pie's square side is 2 * HalfGridWidth / MetersPerPixel. For example, 500 m
                ' at 5 m per pixel gives 200 pixels.
                Dim PieBounds As Rectangle = New Rectangle(CInt(Lng - HalfGridWidth / MetersPerPixel), CInt(Lat - HalfGridWidth / MetersPerPixel), CInt(2 * HalfGridWidth / MetersPerPixel), CInt(2 * HalfGridWidth / MetersPerPixel))
                ' Turns a bearing from north into a GDI+ start angle from east. For example, an
                ' Angle of 90 and a Width of 30 give -15, which becomes 345, and the 30-degree
                ' sweep is centred on east.
                Dim StartAngle As Integer = CInt(Estimate.Angle - Estimate.Width / 2 - 90)
                If StartAngle < 0 Then StartAngle += 360
                If StartAngle > 360 Then StartAngle -= 360
                If (PieBounds.Height > 0) And (PieBounds.Width > 0) Then
                    PrintSurface1.DrawPie(MyPen, PieBounds, StartAngle, CSng(Estimate.Width))
                End If
            End If
            ' Draw BreadCrumbs
            If Not IsNothing(MeasPoints) Then
                Dim Count As Integer
                Dim ShowStart As Integer
                Dim ShowEnd As Integer
                Dim BreadColor1 As Integer
                Dim PowerLevel As Single
                Dim IsMarked As Boolean
                ShowStart = 0
                ShowEnd = MeasPoints.Count - 1
                ' The bread crumbs use the same selection rule as the collision slivers. With no
                ' valid selection every point is drawn.
                If (SelectionRight > SelectionLeft) And (SelectionLeft > -1) Then
                    ShowStart = SelectionLeft
                    ShowEnd = SelectionRight
                End If

                ShowStart = Math.Max(ShowStart, 0)
                ShowEnd = Math.Min(ShowEnd, MeasPoints.Count - 1)
                ' An empty or reversed power range is replaced by a 10 dB span around its
                ' midpoint. For example, both at -50 give a MaxPower of -45 and a MinPower of -55.
                ' This writes the shared MaxPower and MinPower fields.
                If MaxPower <= MinPower Then
                    MaxPower = (MaxPower + MinPower) / 2.0! + 5.0!
                    MinPower = MaxPower - 10.0!
                End If

                For Count = ShowStart To ShowEnd
                    PowerLevel = MeasPoints(Count).Power


                    IsMarked = MeasPoints(Count).Marker
                    'Convert latitude and longitude from radians to pixels
                    PosLat = MeasPoints(Count).LatRad
                    PosLng = MeasPoints(Count).LngRad

                    PosLat = PosLat * 180 / Math.PI
                    PosLng = PosLng * 180 / Math.PI

                    If (Math.Abs(PosLat) <= 90.0#) AndAlso (Math.Abs(PosLng) <= 180.0#) Then 'Check Legality
                        'Convert latitude and longitude from degrees to pixels
                        ConvertLatLngDecimal2Pixels(PosLat, PosLng)

                        ' Points with zero power, and points whose pixel coordinate is larger in
                        ' size than the overlay, are skipped.
                        If (PowerLevel <> 0) And _
                        (Math.Abs(PosLat) < OverlayForm.Height) And (Math.Abs(PosLng) < OverlayForm.Width) Then
                            ' Power is mapped linearly to 0 to 255 and clamped. With a range of
                            ' -55 to -45, a Power of -50 gives 127.5, which rounds to 128.
                            BreadColor1 = CInt(255.0! * ((PowerLevel - MinPower) / (MaxPower - MinPower)))
                            If BreadColor1 < 0 Then
                                BreadColor1 = 0
                            ElseIf BreadColor1 > 255 Then
                                BreadColor1 = 255
                            End If

                            If GrowBreadCrumbs And (OperationMode <> Modes.SpectrumClearing) Then
                                ' The dot radius grows with power: a colour index of 0 gives 1,
                                ' 128 gives 4, and 255 gives 10.
                                PenWidth = 1 + (BreadColor1 \ 45) + CInt((BreadColor1 / 127.0#) ^ 2)
                            Else
                                PenWidth = 3
                            End If


                            If OperationMode = Modes.SpectrumClearing Then
                                If IsMarked Then
                                    MyBrush.Color = Color.Red
                                Else
                                    MyBrush.Color = Color.Green
                                End If
                            Else

                                ' BreadColors must hold 256 entries, one for each clamped index.
                                MyBrush.Color = BreadColors(BreadColor1)
                            End If

                            ' The dot is 2 * PenWidth + 1 pixels across and centred on the point.
                            LngPixels = CInt(PosLng - PenWidth)
                            LatPixels = CInt(PosLat - PenWidth)

                            PrintSurface1.FillEllipse(MyBrush, LngPixels, LatPixels, 2 * PenWidth + 1, 2 * PenWidth + 1)

                        End If
                    End If
                Next

                ' Marked points get a red 20-point "X", offset 12 pixels up and left to sit
                ' roughly centred. The positions come from LatDeg and LngDeg, so no radian
                ' conversion is needed here.
                If OperationMode = Modes.MultipleEmitter Then
                    Dim MyFont1 As New Font("Arial", 20, FontStyle.Bold)
                    For Count = ShowStart To ShowEnd
                        IsMarked = MeasPoints(Count).Marker
                        If IsMarked Then
                            PosLat = MeasPoints(Count).LatDeg
                            PosLng = MeasPoints(Count).LngDeg

                            If (Math.Abs(PosLat) <= 90.0#) AndAlso (Math.Abs(PosLng) <= 180.0#) Then 'Check Legality
                                ConvertLatLngDecimal2Pixels(PosLat, PosLng)

                                LngPixels = CInt(PosLng) - 12
                                LatPixels = CInt(PosLat) - 12

                                MyBrush.Color = Color.Red
                                PrintSurface1.DrawString("X", MyFont1, MyBrush, LngPixels, LatPixels)
                            End If
                        End If
                    Next

                    MyFont1.Dispose()

                End If
            End If

            ' A value of -1 in either coordinate means no vehicle position, and then no icon and
            ' no containment message are drawn.
            If MobileLatitude <> -1 And MobileLongitude <> -1 Then
                'Plots the snap display icon on the map 
                If (MapSource = MapSources.Baidu) OrElse _
                   (MapSource = MapSources.ImageFile) OrElse _
                   (easyGISMap.ShapeFileCount > 0) Then
                    PosLat = MobileLatitude * 180 / Math.PI
                    PosLng = MobileLongitude * 180 / Math.PI

                    ' The OpenSource check can run only when shapefiles are loaded, because the
                    ' outer test does not let OpenSource in on its own.
                    If MapSource = MapSources.OpenSource Then

                        If (Not InBetween(PosLat, easyGISMap.ProjectedExtent.Top, easyGISMap.ProjectedExtent.Bottom)) _
                    Or (Not InBetween(PosLng, easyGISMap.ProjectedExtent.Left, easyGISMap.ProjectedExtent.Right)) Then
                            MyBrush.Color = Color.Red
                            PrintSurface1.DrawString("Current map does not contain the vehicle location.", MyFont, MyBrush, 30.0!, 32.0!)
                        End If

                    ElseIf MapSource = MapSources.ImageFile Then
                        If (Not InBetween(PosLat, MapFileViewer.MapBounds.Top, MapFileViewer.MapBounds.Bottom)) _
                   Or (Not InBetween(PosLng, MapFileViewer.MapBounds.Left, MapFileViewer.MapBounds.Right)) Then
                            MyBrush.Color = Color.Red
                            PrintSurface1.DrawString("Current map does not contain the vehicle location.", MyFont, MyBrush, 30.0!, 32.0!)
                        End If
                    End If

                    ' The icon is drawn centred on the vehicle, and only when the vehicle lies
                    ' inside the MapLY..MapUY and MapLX..MapUX ranges.
                    If InBetween(PosLat, MapLY, MapUY) AndAlso InBetween(PosLng, MapLX, MapUX) Then
                        'Convert latitude and longitude from degrees to pixels
                        ConvertLatLngDecimal2Pixels(PosLat, PosLng)
                        LngPixels = CInt(PosLng) - ImageList1.Images(0).Width \ 2

                        LatPixels = CInt(PosLat) - ImageList1.Images(0).Height \ 2

                        PrintSurface1.DrawImage(ImageList1.Images(0), LngPixels, LatPixels)
                    End If
                End If
            End If
            ' The warning is drawn at y = 10, above the containment message at y = 32, so both can
            ' appear at once.
            If WarningMessage.Length > 0 Then
                MyBrush.Color = Color.Red
                PrintSurface1.DrawString(WarningMessage, MyFont, MyBrush, 30.0!, 10.0!)
            End If


        End If

        Try
            If IsNothing(RasterOffset) OrElse IsNothing(Size1) Then
                'Nothing to draw
            Else
                ' The finished overlay is copied to OverlayForm in one DrawImage, and any failure is
                ' only written to the console.
                Using FormSurface As Graphics = OverlayForm.CreateGraphics()
                    FormSurface.DrawImage(DrawImage1, 0, 0)
                End Using
            End If
        Catch ex As Exception
            Console.WriteLine("3. " & ex.Message)
        End Try
        ' Lets pending window messages run before the objects are released.
        Application.DoEvents()

        GC.Collect()

        'Destroy objects Pen, Brush, and PrintSurface1
        PrintSurface1.Dispose()
        DrawImage1.Dispose()
        MyFont.Dispose()
        MyPen.Dispose()
        MyBrush.Dispose()

    End Sub


End Class
