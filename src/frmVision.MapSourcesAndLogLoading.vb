' Switches the main form between its map displays (web-page maps, shapefile maps built from
' archives or OSM extracts, and image files), keeps a transparent overlay form aligned with
' whichever display is visible, and loads saved measurement logs back into the MeasPoints array.
' The load path for a log is ProcessLogFile for the points and settings, then RestoreMap when the
' log names the map it was recorded on. The OSM, zip and shapefile routes share one convention:
' MapFiles holds a tab-separated list of .shp paths that LoadOSMMaps receives. DrawLinesOnControl
' paints on top of the map using the same MeasPoints data and the ShowCrossHairs and
' ShowLineEstimate switches.
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports EGIS.Controls
Imports EGIS.ShapeFileLib
Imports System.Management


Partial Public Class frmVision
    Inherits Form

    'This subroutine draws the cross hairs and perpendicular bisectors on the site map
    Private Sub DrawLinesOnControl(ByVal ctlGraphics As Graphics, ByVal MapLeft As Double, ByVal MapTop As Double, ByVal MapRight As Double, ByVal MapBottom As Double, _
        ByVal Lat As Double, ByVal Lng As Double)
        ' One pen serves every line drawn here. Its colour and width are changed in place for the
        ' estimate lines and it is disposed at the end of the routine.
        Dim linePen As Pen = New Pen(Color.Black, 1)

        ' Lat and Lng arrive here as pixel positions, with Lng as the x coordinate and Lat as the
        ' y coordinate.
        If ShowCrossHairs Then
            'Draw a vertical line from top to bottom
            ctlGraphics.DrawLine(linePen, CInt(Lng), CInt(MapTop), CInt(Lng), CInt(MapBottom))
        End If

        'Draw a horizontal line from left to right
        If ShowCrossHairs Then
            ' The crosshair spans the map rectangle given by MapLeft/MapRight and
            ' MapTop/MapBottom, not the whole control.
            ctlGraphics.DrawLine(linePen, CInt(MapLeft), CInt(Lat), CInt(MapRight), CInt(Lat))
        End If

        ' For each point flagged PerpLine, fits a least-squares line through the five points
        ' centred on it. The line is drawn only when the fit is nearly straight.
        If ShowLineEstimate Then
            ' Only the value set inside the loop matters, and it must agree with WindowPoints
            ' below.
            Dim NumKnots As Integer = 2
            Dim WindowPoints As Integer = 5
            Dim Sum_X As Double = 0
            Dim Sum_Y As Double = 0
            Dim Sum_XY As Double = 0
            Dim Sum_XX As Double = 0
            Dim Sum_YY As Double = 0
            Dim BestSlope As Double
            Dim BestIntercept As Double
            Dim CorrCoef As Double
            Dim x1 As Double, x2 As Double, y1 As Double, y2 As Double


            ' The bounds keep the five-point window from i-2 to i+2 inside the array. With exactly
            ' 5 points only i = 2 runs, using indices 0 to 4. With fewer than 5 points the loop
            ' does not run at all.
            For i As Integer = 2 To MeasPoints.Count - 3
                ' A point whose fit fails has this flag cleared below, so later redraws skip it.
                If MeasPoints(i).PerpLine Then
                    'Find the average lat/lng of this measurement and the ones around it
                    Lat = MeasPoints(i).LatDeg
                    ' The Lat and Lng parameters are reused here for the selected point's own
                    ' position, then turned into pixels along with its two neighbours.
                    Lng = MeasPoints(i).LngDeg

                    'Draw a line between the previous point and the next point to get our direction estimate
                    y1 = MeasPoints(i - 1).LatDeg
                    x1 = MeasPoints(i - 1).LngDeg
                    y2 = MeasPoints(i + 1).LatDeg
                    x2 = MeasPoints(i + 1).LngDeg

                    'Convert them to pixels
                    ConvertLatLngDecimal2Pixels(Lat, Lng)
                    ConvertLatLngDecimal2Pixels(y1, x1)
                    ConvertLatLngDecimal2Pixels(y2, x2)

                    ' The sums are reset for each flagged point because every window is fitted on
                    ' its own.
                    NumKnots = 2
                    Sum_X = 0.0
                    Sum_Y = 0.0
                    Sum_XY = 0.0
                    Sum_XX = 0.0
                    Sum_YY = 0.0
                    ' The five-point window runs from i-2 to i+2, so WindowPoints must stay equal to 2
                    ' * NumKnots + 1; the sums are divided by WindowPoints, not by a count taken from
                    ' the loop.
                    For j As Integer = i - NumKnots To i + NumKnots
                        Sum_X += MeasPoints(j).LngDeg
                        Sum_Y += MeasPoints(j).LatDeg
                        Sum_XY += MeasPoints(j).LngDeg * MeasPoints(j).LatDeg
                        Sum_XX += MeasPoints(j).LngDeg * MeasPoints(j).LngDeg
                        Sum_YY += MeasPoints(j).LatDeg * MeasPoints(j).LatDeg
                    Next
                    ' This is the ordinary least-squares slope of latitude on longitude in
                    ' degrees: (n·Σxy − Σx·Σy) / (n·Σxx − (Σx)²), with n = WindowPoints.
                    BestSlope = (WindowPoints * Sum_XY - Sum_X * Sum_Y) / (WindowPoints * Sum_XX - Sum_X * Sum_X)
                    ' The fitted slope is replaced by its reciprocal, scaled by the ratio of
                    ' metres per degree of longitude to metres per degree of latitude. The drawn
                    ' line therefore takes its direction from this value, not from the raw fit.
                    BestSlope = MetersPerDegreeLng / (BestSlope * MetersPerDegreeLat)

                    ' This is Pearson's correlation of the window's longitudes and latitudes:
                    ' covariance over the square root of the two variances, each formed from means
                    ' over WindowPoints.
                    CorrCoef = (Sum_XY / WindowPoints - (Sum_X / WindowPoints) * Sum_Y / WindowPoints) / _
                                Math.Sqrt((Sum_XX / WindowPoints - (Sum_X / WindowPoints) ^ 2) * (Sum_YY / WindowPoints - (Sum_Y / WindowPoints) ^ 2))
                    ' The intercept is taken through the selected point after its conversion to
                    ' pixels, so the line passes through that point on screen.
                    BestIntercept = Lat - BestSlope * Lng

                    ' A correlation magnitude of at least 0.975 counts as straight. For example,
                    ' −0.98 draws the line, while 0.9 clears the flag and shows the message.
                    If Math.Abs(CorrCoef) >= 0.975 Then
                        'Find the end points of the line
                        y1 = BestSlope * MapLeft + BestIntercept
                        ' Clip the left end to the top edge MapTop when the line leaves the map there.
                        ' For example, with slope 0.5, intercept 100, MapLeft = 0 and MapTop = 150, y1 is
                        ' first 100, then becomes 150 with x1 = (150 - 100) / 0.5 = 100.
                        If y1 < MapTop Then
                            y1 = MapTop
                            x1 = (MapTop - BestIntercept) / BestSlope
                        Else
                            x1 = MapLeft
                        End If

                        y2 = BestSlope * MapRight + BestIntercept
                        ' The right end is clipped the same way, against the bottom edge MapBottom.
                        If y2 > MapBottom Then
                            y2 = MapBottom
                            x2 = (MapBottom - BestIntercept) / BestSlope
                        Else
                            x2 = MapRight
                        End If

                        'Draw the perpendicular bisector at this point
                        linePen.Color = Color.Green
                        ' The width is raised to 4 for the estimate and put back to 1 after
                        ' drawing. The colour stays green for any later lines drawn with this pen.
                        linePen.Width = 4
                        ctlGraphics.DrawLine(linePen, CInt(x1), CInt(y1), CInt(x2), CInt(y2))
                        linePen.Width = 1
                    Else
                        ' Clearing the flag here means the message appears once for this point,
                        ' not on every repaint.
                        MeasPoints(i).PerpLine = False

                        ShowMessage("Vehicle path Is Not straight enough to set a line at this location.", MsgBoxStyle.Information, AppName)
                    End If

                End If
            Next
        End If

        ' Releases the single pen created at the top of the routine.
        linePen.Dispose()
    End Sub

    ''' <summary>
    ''' Places OverlayForm over the visible map control in screen coordinates and records that area
    ''' in MapRect. For any other map source, both are left unchanged.
    ''' </summary>
    Private Sub SetOverlayPosition()
        ' Any exception raised while reading the control positions or moving the overlay is caught
        ' and ignored, leaving the overlay where it was.
        Try
            Dim capturePoint As Point

            ' Google and Baidu both render in the same browser control, so they share one case.
            If MapSource = MapSources.Google OrElse MapSource = MapSources.Baidu Then
                capturePoint = wbMap.PointToScreen(New Point(0, 0))
                MapRect = New Rectangle(capturePoint, wbMap.Size)
            ElseIf MapSource = MapSources.OpenSource Then
                capturePoint = easyGISMap.PointToScreen(New Point(0, 0))
                MapRect = New Rectangle(capturePoint, easyGISMap.Size)
            ElseIf MapSource = MapSources.ImageFile Then
                capturePoint = MapFileViewer.PointToScreen(New Point(0, 0))
                MapRect = New Rectangle(capturePoint, MapFileViewer.Size)
            Else
                Return
            End If

            OverlayForm.Left = capturePoint.X
            OverlayForm.Top = capturePoint.Y
            OverlayForm.Height = MapRect.Height
            OverlayForm.Width = MapRect.Width
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets every form-level default before InitializeComponent builds the controls, then builds
    ''' the colour table. Arrays declared with upper bound n hold n + 1 elements, so the fixed-probe
    ''' arrays have three slots and the colour arrays 256.
    ''' </summary>
    Public Sub New()
        SystemDPI = 96
        tmrUpdateBars = New System.Windows.Forms.Timer()
        FixedProbePoints = New MyPoints(2) {}
        TracesHost = "127.0.0.1"
        TracesPort = 9501
        FixedProbe = New ProbeInfo(2) {}
        FixedTimeCharts = New Image(2) {}
        SelectedFixed = 0
        ProbeNumber = 0
        StopLiveThread = False
        ShowVisionMenus = False
        ' Each row pairs a label with an instrument command path. Column 0 is the label and column
        ' 1 is the command.
        UnitParams = New String(,) {{"CenterFrequency:", ":SENSe:FREQuency:CENTer"}, _
                                    {"Span:", ":SENSe:FREQuency:SPAN"}, _
                                    {"RBW:", ":SENSe:BANDwidth:RESolution"}, _
                                    {"VBW:", ":SENSe:BANDwidth:VIDeo"}, _
                                    {"SweepMode:", ":SENSe:SWEep:MODE"}, _
                                    {"Detection:", ":SENSe:DETector:FUNCtion"}, _
                                    {"Attenuation:", ":SENSe:POWer:RF:ATTenuation"}, _
                                    {"RefLevelOffset:", ":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel:OFFSet"}, _
                                    {"ReferenceLevel:", ":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel"}, _
                                    {"YDivsions:", ":DISPlay:WINDow:TRACe:Y:SCALe:PDIVision"}, _
                                    {"Trace1State:", ":TRACe1:DISPlay:STATe"}, _
                                    {"Trace1Operation:", ":TRACe1:OPERation"}, _
                                    {"Trace2State:", ":TRACe2:DISPlay:STATe"}, _
                                    {"Trace2Operation:", ":TRACe2:OPERation"}, _
                                    {"Trace3State:", ":TRACe3:DISPlay:STATe"}, _
                                    {"Trace3Operation:", ":TRACe3:OPERation"}, _
                                    {"ChannelPowerBW:", ":SENSe:CHPower:BANDwidth:INTegration"}, _
                                    {"Preamp:", ":SENSe:POWer:RF:GAIN:STATe"}}
        NetworkLicenseDays = 1
        LicenseServerHost = ""
        LicenseServerPort = 1254
        LicenseNumber = "00000000"
        MywaveOut = New NAudio.Wave.WaveOut()
        osc = New SineWaveOscillator(44100)
        OverlayForm = New TheForm()
        bSkipRedraw = False
        WarningMessage = ""
        BreakPause = False
        LoadingMaps = False
        boolWaitForGoogle = False
        boolGPSinDecimal = False
        PowerMode = 0
        ShowColorInPowerGraph = False
        DataCaptureInterval = 50
        FullScreenInterval = 200
        synth = New System.Speech.Synthesis.SpeechSynthesizer()
        VoicePromptsOnPhrase = "Voice prompts are on."
        MapFiles = ""
        ImageMapFile = ""
        LogFileLoaded = False
        UnSavedData = False
        ReplayingData = ReplayModes.Off
        Sensitivity = 3
        PeakDetectThreshold = 2
        MaxPowerOffset4Calc = 12.0F
        MaxPowerLine = -1
        MultiEmitterThreshold = 2.0F
        SpectrumClearingThreshold = -80.0F
        SpectrunClearingSaveImage = False
        SpectrumClearingSubfolder = ""
        MinPointsForDirection = 35
        StoppedDistance = 10
        AutoCentering = False
        AutoCenterAtPercent = 0.25F
        Connected = False
        boolSpeak = False
        ' These two 256-entry arrays are filled by GenerateColorTable after InitializeComponent.
        BreadColors = New Color(255) {}
        GridColors = New Color(255) {}
        GoodEstimate = False
        GrowBreadCrumbs = False
        MapZoomLevel = 5
        boolShowBaseStationsOnMap = True
        boolLogWhileStopped = False
        PlayAudioTones = False
        FullScreenTraceMode = False
        MaxPowerIndex = 0
        ShowCrossHairs = True
        ShowTemperatureGrid = True
        ShowLevelAdjustment = False
        HalfGridWidth = 2000
        ShowLineEstimate = False
        BoolArchiving = False
        strBSColor = "Tan"
        clrBSColor = Color.Tan
        OSMZoom = 1000.0
        BS_Shapefile = Nothing
        MaxPointCount = 1000
        ' Upper bounds of 50 give a 51 by 51 grid.
        Sigs = New Double(50, 50) {}
        TotalTime = Date.MinValue
        TestTime = Date.MinValue
        PauseTime = Date.MinValue
        Arrow1Angle = -1.0
        ArrowDirection = Direction.None
        SelectionLeft = -1
        SelectionRight = -1
        MapSource = MapSources.OpenSource
        OperationMode = Modes.SingleEmitter
        ColorMode = CircleColors.RedGreen
        CircleColor1 = Color.FromArgb(55, 55, 255, 55)
        CircleColor2 = Color.FromArgb(55, 255, 55, 0)
        CircleTransparency = True
        MapFullColor = True
        ColorScale = ColorScaling.DefaultScaling
        ScaleUpperLimit = 0.0F
        ScaleUpperDefault = 0.0F
        ScaleLowerLimit = -100.0F
        ScaleLowerDefault = -100.0F
        ColorMap = ColorMapping.DefaultColors
        SquelchLimit = -200.0F
        boolSquelchData = False
        MinMaxHoldTime = 5
        MinMaxHold = MinMax.Normal
        PowerBarMax = 0.0F
        MaxCount = 50
        ' A value of −1 marks a position as unknown. The map-source handlers test MobileLatitude
        ' and MobileLongitude against −1 before panning.
        MobileLatitude = -1.0
        MobileLongitude = -1.0
        EstimatedLatitude = -1.0
        EstimatedLongitude = -1.0
        EstimatedRadius = 0.0
        MaxPwrLatitude = -1.0
        MaxPwrLongitude = -1.0
        ' An upper bound of −1 creates an empty array, so MeasPoints.Count starts at 0 and the
        ' loops over points do not run.
        MeasPoints = New MeasurementPoint(-1) {}
        PointSelector = -1
        PointCounter = 0
        ReplayIndex = 0
        MinPower = -100.0F
        MaxPower = 0.0F
        MinPowerActual = -100.0F
        MaxPowerActual = 0.0F
        Alpha = 40.0F
        Estimate = New Estimation()
        TDOA = New frmTDOA()
        m_MruList = New MRUList()
        MouseButttonUp = False
        boolShowVolume = False
        VolumeTimer = New System.Windows.Forms.Timer()
        DrawTimer = New System.Windows.Forms.Timer()

        InitializeComponent()
        GenerateColorTable()
    End Sub

    ''' <summary>
    ''' Loads the generated page into the browser control only after CheckForInternetConnection
    ''' succeeds, then makes the browser the visible map and pans it to the vehicle if its position
    ''' is known.
    ''' </summary>
    Private Sub GoogleMapsInternetConnectionRequiredToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GoogleMapsInternetConnectionRequiredToolStripMenuItem.Click
        If CheckForInternetConnection() Then
            wbMap.AllowNavigation = True
            wbMap.Navigate("About:Blank")
            Dim toBeWritten As String = GetGoogleMap()
            ' Page script can call back into this form through ObjectForScripting.
            wbMap.ObjectForScripting = Me
            ' Removing the handler before adding it keeps a single subscription when the menu item
            ' is clicked more than once.
            RemoveHandler wbMap.DocumentCompleted, AddressOf Me.browser_DocumentCompleted
            AddHandler wbMap.DocumentCompleted, AddressOf Me.browser_DocumentCompleted
            Me.wbMap.DocumentText = toBeWritten
            ' The short pause comes before navigation is disabled.
            Pause(1)
            wbMap.AllowNavigation = False
            MapSource = MapSources.Google

            wbMap.Visible = True
            ' Only this handler docks the browser to fill and brings it to the front; the Baidu
            ' handler leaves docking as it is.
            wbMap.Dock = DockStyle.Fill
            wbMap.BackColor = Color.Red
            wbMap.BringToFront()

            easyGISMap.Visible = False
            MapFileViewer.Visible = False
            CalcLocation(True)
            ' The vehicle position is held in radians, so it is converted to degrees for the
            ' page's PanMap script along with the zoom level.
            If MobileLatitude <> -1 AndAlso MobileLongitude <> -1 AndAlso Not IsNothing(wbMap.Document) Then
                Dim values() As Object = {180.0 * MobileLatitude / Math.PI, 180.0 * MobileLongitude / Math.PI, MapZoomLevel}
                wbMap.Document.InvokeScript("PanMap", values)
            End If
        Else
            ShowMessage("Cannot connect to the internet." & ControlChars.NewLine & _
                        "Google Maps Is Not available.", MsgBoxStyle.Critical, AppName)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as the Google handler, but builds the page with GetBaiduMap and
    ''' records MapSources.Baidu.
    ''' </summary>
    Private Sub BaiduMapsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BaiduMapsToolStripMenuItem.Click
        If CheckForInternetConnection() Then
            wbMap.AllowNavigation = True
            wbMap.Navigate("About:Blank")
            Dim toBeWritten As String = GetBaiduMap()
            wbMap.ObjectForScripting = Me
            RemoveHandler Me.wbMap.DocumentCompleted, AddressOf Me.browser_DocumentCompleted
            AddHandler Me.wbMap.DocumentCompleted, AddressOf Me.browser_DocumentCompleted
            Me.wbMap.DocumentText = toBeWritten
            Pause(1)
            wbMap.AllowNavigation = False
            MapSource = MapSources.Baidu

            wbMap.Visible = True
            easyGISMap.Visible = False
            MapFileViewer.Visible = False
            CalcLocation(True)
            If MobileLatitude <> -1 AndAlso MobileLongitude <> -1 AndAlso Not IsNothing(wbMap.Document) Then
                Dim values() As Object = {180.0 * MobileLatitude / Math.PI, 180.0 * MobileLongitude / Math.PI, MapZoomLevel}
                wbMap.Document.InvokeScript("PanMap", values)
            End If
        Else
            ShowMessage("Cannot connect to the internet." & ControlChars.NewLine & _
                        "Baidu Maps Is Not available.", MsgBoxStyle.Critical, AppName)
        End If
    End Sub

    ''' <summary>
    ''' Switches to the shapefile viewer and, if a file is chosen, clears the loaded shapefiles and
    ''' dispatches on the file's extension.
    ''' </summary>
    Private Sub OpenSourceMapsUserProvidedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenSourceMapsUserProvidedToolStripMenuItem.Click
        Dim fd As OpenFileDialog = New OpenFileDialog
        MapSource = MapSources.OpenSource
        wbMap.Visible = False
        MapFileViewer.Visible = False

        fd.Title = "Map File Selection"
        fd.Filter = "Supported OSM archives And files|*.shp;*.osm;*.zip"
        fd.FilterIndex = 1
        fd.InitialDirectory = MapFolder

        If fd.ShowDialog() = DialogResult.OK Then
            BS_Shapefile = Nothing
            MapFiles = ""

            easyGISMap.ClearShapeFiles()

            ' The extension decides the route: .zip goes to extraction, .osm or no extension goes
            ' to conversion, and anything else is treated as a shapefile.
            If Path.GetExtension(fd.FileName).ToLower = ".zip" Then
                ProcessZipFile(fd.FileName, True)
            ElseIf Path.GetExtension(fd.FileName).ToLower = ".osm" OrElse Path.GetExtension(fd.FileName).Length = 0 Then
                ProcessOSMFile(fd.FileName, True)
            Else
                ProcessShpFile(fd.FileName)
            End If
            SetOperationMode(OperationMode)
        End If
        ' CalcLocation runs even when the dialog is cancelled.
        CalcLocation(True)
    End Sub

    ''' <summary>
    ''' Shows the shapefile viewer again without reloading its files.
    ''' </summary>
    Private Sub ShowCurrentOSMMapToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowCurrentOSMMapToolStripMenuItem.Click
        MapSource = MapSources.OpenSource
        wbMap.Visible = False
        MapFileViewer.Visible = False
        easyGISMap.Visible = True

        No_Sleep()
        CalcLocation(True)
    End Sub

    ''' <summary>
    ''' With Load False the archive is only extracted.
    ''' </summary>
    Private Sub ProcessZipFile(ByVal Filename As String, ByVal Load As Boolean)
        ' This local MapFolder hides the form-level member of the same name within this routine.
        Dim MapFolder As String = ExtractMapArchive(Filename)

        If Load Then
            'Get all of the shape files just extracted
            Dim files As String() = Directory.GetFiles(MapFolder, "*.shp")
            MapFiles = ""
            For Each Item As String In files
                MapFiles &= Item & vbTab
            Next
            ' The list is joined with a tab after each path, and the trailing tab is removed. For
            ' example, a.shp and b.shp become "a.shp<tab>b.shp".
            If MapFiles.EndsWith(vbTab) Then MapFiles = MapFiles.Substring(0, MapFiles.Length - 1)

            'Load the extracted files into the viewer
            If MapFiles.Length > 0 Then
                LoadOSMMaps(MapFiles)
                easyGISMap.Visible = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the bundled converter on an OSM file into a new folder under the map folder, then
    ''' optionally loads the shapefiles it produced.
    ''' </summary>
    Private Sub ProcessOSMFile(ByVal Filename As String, ByVal Load As Boolean)
        Dim ShaperExe As String
        Dim MapFolder As String
        Dim files As String()

        ' Beside the program's files, joined with the system's separators: started by a "\" path,
        ' the converter could not find its own libraries under Mono.
        ShaperExe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OsmShaper", "osmshaper.exe")
        If File.Exists(ShaperExe) Then
            Dim zipperForm As New frmOSMZipper
            zipperForm.lblOSMFile.Text = Filename

            If zipperForm.ShowDialog = DialogResult.OK Then
                ' The folder name comes from the dialog's city and country. Slashes and spaces
                ' become underscores and commas are dropped, so "New York, NY" with country "US"
                ' becomes "New_York_NY(US)".
                MapFolder = zipperForm.City & "(" & zipperForm.Country & ")"
                MapFolder = MapFolder.Replace("/", "_").Replace("\", "_")
                MapFolder = MapFolder.Replace(" ", "_").Replace(",", "")
                MapFolder = Sam.MapFolder & "\" & MapFolder

                ' CreateDirectory does nothing if the folder already exists, so converting the
                ' same place again writes into the same folder.
                Directory.CreateDirectory(MapFolder)

                Dim newprocess As Process = System.Diagnostics.Process.Start(ShaperExe, ControlChars.Quote & Filename & ControlChars.Quote & " " & ControlChars.Quote & MapFolder & ControlChars.Quote)
                ' The routine blocks until the converter exits, and only then scans the folder for
                ' its output.
                newprocess.WaitForExit()

                'Load the files into the viewer automatically
                If Load Then
                    MapFiles = ""
                    files = Directory.GetFiles(MapFolder, "*.shp")
                    For Each Item As String In files
                        MapFiles &= Item & vbTab
                    Next
                    If MapFiles.EndsWith(vbTab) Then MapFiles = MapFiles.Substring(0, MapFiles.Length - 1)

                    If MapFiles.Length > 0 Then
                        LoadOSMMaps(MapFiles)
                        easyGISMap.Visible = True
                    End If
                End If

            End If
        Else
            ShowMessage("A required component Is missing." & ControlChars.NewLine & "Reinstall program to restore full functionality.", MsgBoxStyle.Critical, AppName)
        End If
    End Sub

    ''' <summary>
    ''' Loads every shapefile in the chosen file's folder, not just the chosen file, as one
    ''' tab-separated list.
    ''' </summary>
    Private Sub ProcessShpFile(ByVal Filename As String)
        Dim files As String()
        Dim MapFolder As String

        MapFolder = Path.GetDirectoryName(Filename)
        MapFiles = ""
        files = Directory.GetFiles(MapFolder, "*.shp")
        For Each Item As String In files
            MapFiles &= Item & vbTab
        Next
        If MapFiles.EndsWith(vbTab) Then MapFiles = MapFiles.Substring(0, MapFiles.Length - 1)

        ' An empty folder listing leaves the viewer hidden and loads nothing.
        If MapFiles.Length > 0 Then
            LoadOSMMaps(MapFiles)
            easyGISMap.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Reads a log's "Map Source:" line and switches to the map it names, reloading only when that
    ''' map differs from the one already loaded.
    ''' </summary>
    Private Sub RestoreMap(ByVal FileName As String)
        Dim sr As StreamReader
        Dim sline As String = ""

        ' The scan stops at the first matching line, so only the first "Map Source:" entry in a
        ' log is used.
        sr = File.OpenText(FileName)
        Do While sr.Peek <> -1
            sline = sr.ReadLine
            If sline.StartsWith("Map Source:", StringComparison.CurrentCultureIgnoreCase) Then Exit Do
        Loop
        sr.Close()

        ' If no "Map Source:" line exists, sline holds the last line read, or is empty for an
        ' empty file, and nothing is restored; nor is it for a log saved with no map.
        If sline.StartsWith("Map Source:", StringComparison.CurrentCultureIgnoreCase) AndAlso sline.Substring("Map Source:".Length).Trim.Length > 0 Then
            Dim index As Integer = "Map Source:".Length
            Dim SavedMap As String = sline.Substring(index).Trim
            ' Only the first file of each list is compared, and only by folder. Two lists from the
            ' same folder count as the same map.
            SavedMap = SavedMap.Split(vbTab)(0)
            Dim CurrentMap As String = MapFiles.Split(vbTab)(0)     'Just get the first one

            ' The map is reloaded when none is loaded, when the folders differ, or when the saved
            ' entry is an existing image file.
            If CurrentMap.Length = 0 OrElse Path.GetDirectoryName(CurrentMap) <> Path.GetDirectoryName(SavedMap) OrElse _
                (File.Exists(SavedMap) AndAlso (SavedMap.EndsWith("png") OrElse SavedMap.EndsWith("jpg") OrElse SavedMap.EndsWith("jpeg"))) Then
                If Not Directory.Exists(Path.GetDirectoryName(SavedMap)) Then
                    ' When the saved folder no longer exists, a path that contains this fixed
                    ' folder name is rebased from that name onward onto the current user's
                    ' Documents folder.
                    If SavedMap.Contains("\Rendalor MapFiles\") Then
                        SavedMap = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & SavedMap.Substring(SavedMap.IndexOf("\Rendalor MapFiles\"))
                    End If
                End If

                ' "Google" and "Baidu" have no folder part, so they are accepted by name.
                If Directory.Exists(Path.GetDirectoryName(SavedMap)) OrElse SavedMap = "Google" OrElse SavedMap = "Baidu" Then
                    ' MapFiles takes the whole tab-separated list, not only the first file tested
                    ' above. The web maps are names, not files.
                    MapFiles = sline.Substring(index).Trim

                    If MapFiles = "Google" Then
                        ' For the web maps, only the source and the visibility are set here; no
                        ' page is loaded.
                        MapSource = MapSources.Google
                        wbMap.Visible = True
                        easyGISMap.Visible = False
                        MapFileViewer.Visible = False

                    ElseIf MapFiles = "Baidu" Then
                        MapSource = MapSources.Baidu
                        wbMap.Visible = True
                        easyGISMap.Visible = False
                        MapFileViewer.Visible = False
                    ElseIf File.Exists(MapFiles) AndAlso (MapFiles.EndsWith("png") OrElse MapFiles.EndsWith("jpg") OrElse MapFiles.EndsWith("jpeg")) Then
                        'Map Source is an image file
                        MapSource = MapSources.ImageFile
                        ImageMapFile = MapFiles
                        wbMap.Visible = False
                        easyGISMap.Visible = False
                        MapFileViewer.Filename = MapFiles
                        MapFileViewer.Dock = DockStyle.Fill
                        MapFileViewer.Visible = True

                    ElseIf MapFiles.Length > 0 Then
                        MapSource = MapSources.OpenSource
                        wbMap.Visible = False
                        MapFileViewer.Visible = False
                        easyGISMap.Visible = True

                        LoadOSMMaps(MapFiles)

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads a tab-separated log line by line. Three-field lines become measurement points, the
    ''' trace lines that follow attach to the last point, and two-field lines set mode and trace
    ''' settings. Afterwards the position and displays are refreshed from the last point.
    ''' </summary>
    Private Sub ProcessLogFile(ByVal Filename As String, ByVal AppendData As Boolean)
        Dim strLine As String
        Dim TraceImageChunk As String = ""
        Dim TraceDataChunk As String = ""
        Dim ReadData As Boolean = True
        Dim SkipData As Boolean = False
        Dim AlreadyLoaded As Boolean = False
        ' Files larger than this many bytes trigger the large-file dialog, which chooses how to
        ' reduce the load.
        Dim MaxRead As Long = 76000000
        Dim Offset As Long
        Dim ReadLimit As Long

        Dim SR As StreamReader
        Dim Pos As Long

        ' DataFolder and the window title are set before anything is read, including when the user
        ' later cancels the large-file dialog.
        DataFolder = Path.GetDirectoryName(Filename)
        Me.Text = ProductName & " - " & Filename
        GetMapBounds()

        'Clear any prior point information
        If Not AppendData Then
            ClearLog()
        End If

        'Reset center frequency
        TraceCenter = -1

        LogFileLoaded = True
        Application.DoEvents()

        Dim fInfo As New FileInfo(Filename)
        ReadLimit = fInfo.Length

        If fInfo.Length > MaxRead Then
            Dim LargeFileForm As New frmLargeFile
            ' ReadPercent is the fraction that fits under MaxRead. For a 152,000,000-byte file it
            ' is 0.5, so "first" sets ReadLimit to 76,000,000 and "last" sets Offset to
            ' 76,000,000.
            LargeFileForm.ReadPercent = MaxRead / fInfo.Length

            If LargeFileForm.ShowDialog() = DialogResult.OK Then
                If LargeFileForm.radioLoadFirst.Checked = True Then
                    'Load only the first part of the data
                    ReadLimit = CLng(fInfo.Length * LargeFileForm.ReadPercent)

                ElseIf LargeFileForm.radioLoadLast.Checked = True Then
                    'Load only the last part of the data
                    Offset = CLng(fInfo.Length * (1 - LargeFileForm.ReadPercent))

                ElseIf LargeFileForm.radioSkipEven.Checked = True Then
                    ' With SkipData set, AlreadyLoaded flips on every valid data line, so
                    ' alternate points are kept. The trace lines after a skipped point are dropped
                    ' with it.
                    SkipData = True

                ElseIf LargeFileForm.radioLoadNoTraces.Checked = True Then
                    ReadData = False

                Else
                    LargeFileForm.Dispose()
                    Exit Sub
                End If
            Else
                LargeFileForm.Dispose()
                Exit Sub
            End If

            LargeFileForm.Dispose()
        End If
        System.Diagnostics.Process.GetCurrentProcess()

        ' PointCounter holds a count between loads. Decrementing it makes it the index of the last
        ' filled slot, so each new point is written at PointCounter + 1, and appended points
        ' follow the existing ones.
        PointCounter -= 1

        'Reset and open this data stream
        strLine = ""
        SR = File.OpenText(Filename)
        Pos = 0

        ' The mode is reset before reading, so a log without a "Mode:" line loads as
        ' single-emitter.
        OperationMode = Modes.SingleEmitter

        Try
        Do While SR.Peek() <> -1
            strLine = SR.ReadLine()

            ' Pos is the underlying stream's position, which the reader's buffering can carry past
            ' the line just read. It drives both the progress text and the first/last byte window.
            Pos = SR.BaseStream.Position
            ToolStripStatusLabel1.Text = String.Format("Loading ... {0}", FormatPercent(Pos / SR.BaseStream.Length, 2))
            Application.DoEvents()

            If strLine.StartsWith("<TraceImage") Then
                If Not AlreadyLoaded Then
                    ' Trace lines are attached only to the newest point. After a point is dropped
                    ' for missing GPS, PointCounter sits one below the top slot and this test
                    ' fails, so that point's trace lines are ignored.
                    If ReadData AndAlso PointCounter = MeasPoints.Count - 1 AndAlso Pos > Offset And Pos <= ReadLimit Then
                        'Point to Image
                        TraceImageChunk = strLine.Substring("<TraceImage".Length)
                        ' After the tag name, the last two characters are cut off and the rest is
                        ' trimmed. For example, " ABC/>" becomes "ABC".
                        If TraceImageChunk.Length > 3 Then TraceImageChunk = TraceImageChunk.Substring(0, TraceImageChunk.Length - 2).Trim
                        Dim buf As New MemoryStream(ConvertFromBase64(TraceImageChunk))
                        ' A copy, as the image read from a stream needs the stream open.
                        MeasPoints(PointCounter).Image = New Bitmap(Image.FromStream(buf))
                        TraceImageChunk = ""
                        buf.Close()
                        buf.Dispose()
                    End If
                End If
            ElseIf strLine.StartsWith("<TraceData") Then
                If Not AlreadyLoaded Then
                    If ReadData AndAlso PointCounter = MeasPoints.Count - 1 AndAlso Pos > Offset And Pos <= ReadLimit Then
                        'Point to TraceData
                        TraceDataChunk = strLine.Substring("<TraceData".Length)
                        If TraceDataChunk.Length > 3 Then TraceDataChunk = TraceDataChunk.Substring(0, TraceDataChunk.Length - 2).Trim
                        MeasPoints(PointCounter).TraceData = TraceDataChunk
                        TraceDataChunk = ""
                    End If
                End If
            Else
                ' Comma-space pairs are protected as semicolons. Every other comma and every dot
                ' becomes SystemDot, so numbers written with either decimal mark parse under the
                ' current culture before the line is split on tabs.
                Dim StrArray As String() = strLine.Replace(", ", "; ").Replace(",", SystemDot).Replace(".", SystemDot).Split(vbTab)

                'if we don't have a Lat/Lng, discard the point
                If StrArray.Length = 3 AndAlso IsNumeric(StrArray(2)) Then
                    ' Power readings at −190 or below are ignored and add no point.
                    If rsVal(StrArray(2)) > -190 Then
                        'If data is squelched, we still progress the datapoint array forward
                        'but we skip GC and Lat/Lng conversion
                        If SkipData Then
                            AlreadyLoaded = Not AlreadyLoaded
                        Else
                            AlreadyLoaded = False
                        End If

                        If Not AlreadyLoaded Then
                            ' A collection is forced before each accepted point, and the array
                            ' grows by one element per point through ReDim Preserve.
                            GC.Collect()
                            PointCounter += 1
                            ReDim Preserve MeasPoints(PointCounter)

                            MeasPoints(PointCounter).GPSMobile = StrArray(0)
                            MeasPoints(PointCounter).GPSMobileCal = StrArray(1)
                            MeasPoints(PointCounter).RawPwr = Convert.ToSingle(StrArray(2))

                            ' Convert to lat and lng
                            GPSString2Decimal(MeasPoints(PointCounter).GPSMobile, MeasPoints(PointCounter).LatRad, MeasPoints(PointCounter).LngRad)

                            'if there is no GPS data, discard the point
                            If MeasPoints(PointCounter).LatRad = 0 AndAlso MeasPoints(PointCounter).LngRad = 0 Then
                                PointCounter -= 1
                                AlreadyLoaded = True
                            Else
                                'convert to degress
                                MeasPoints(PointCounter).LatDeg = 180 * MeasPoints(PointCounter).LatRad / Math.PI
                                MeasPoints(PointCounter).LngDeg = 180 * MeasPoints(PointCounter).LngRad / Math.PI
                            End If
                        End If
                    End If

                ElseIf StrArray.Length = 2 Then
                    'Grab all vital handheld setup vairables
                    If StrArray(0) = "Mode:" Then
                        If StrArray(1).StartsWith("Spectrum") Then
                            OperationMode = Modes.SpectrumClearing
                        ElseIf StrArray(1).StartsWith("Multiple") Then
                            OperationMode = Modes.MultipleEmitter
                        ElseIf StrArray(1).StartsWith("Perimeter") OrElse StrArray(1).StartsWith("Survey") Then
                            OperationMode = Modes.SurveyDriving
                        Else ' "Single Emitter"
                            OperationMode = Modes.SingleEmitter
                        End If

                    ElseIf StrArray(0) = "Threshold:" Then
                        ' The threshold is stored according to the mode already read, so a
                        ' "Threshold:" line that comes before "Mode:" is applied under the
                        ' single-emitter default and dropped.
                        If OperationMode = Modes.MultipleEmitter Then
                            MultiEmitterThreshold = Convert.ToSingle(StrArray(1))
                        ElseIf OperationMode = Modes.SpectrumClearing Then
                            SpectrumClearingThreshold = Convert.ToSingle(StrArray(1))
                        End If

                    ElseIf StrArray(0) = "CenterFreq:" Then      'Get trace center freq
                        TraceCenter = Convert.ToSingle(StrArray(1))

                    ElseIf StrArray(0) = "FreqSpan:" Then      'Get trace frequency span
                        TraceSpan = Convert.ToSingle(StrArray(1))
                    End If

                End If
            End If
        Loop
        Finally
            SR.Close()
        End Try

        ' A last point dropped for missing GPS still holds the array's top slot.
        ReDim Preserve MeasPoints(PointCounter)
        'Compute GPS points from Lat/lngs
        PointCounter = MeasPoints.Count
        ' From here on PointCounter is a count again. At least two points are needed before
        ' smoothing and centring.
        If PointCounter > 1 Then
            'Compute average speed/location between points if we were constantly chasing the signal
            SmoothData()

            'Use the last point to initialize the center location
            MobileLatitude = MeasPoints(PointCounter - 1).LatRad
            MobileLongitude = MeasPoints(PointCounter - 1).LngRad

            CenterMap2Vehicle(False, AutoCenterAtPercent)
        End If

        SetOperationMode(OperationMode)

        ResizeMainWindow()

        ' The recalculation timer starts even when the log held no usable points.
        TimerRecalcLocation.Start()
        UpdatePowerBars()
        PeakSearch()
    End Sub

End Class
