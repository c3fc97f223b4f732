' Replays saved measurement logs into the main form, and loads and tracks the vector map layer
' alongside assorted status-bar and menu handlers. ReplayLogFile walks a tab-separated log one
' line at a time. It feeds header values into mode, threshold and trace settings, and appends each
' position-and-power line to MeasPoints before rerunning SmoothData and CalcLocation. LoadOSMMaps
' prepares and adds shapefiles to easyGISMap, and the map's event handlers keep the shared
' MapUX/MapUY/MapLX/MapLY bounds and the center label current through GetOSMBounds. The
' LoadingMaps flag links the two: while maps load, zoom changes refresh the bounds but skip
' location recalculation.
Imports System.IO
Imports System.Management
Imports System.Threading
Imports EGIS.ShapeFileLib
Imports NationalInstruments
Imports NationalInstruments.VisaNS
Imports NAudio.Wave
Imports NAudio.CoreAudioApi
Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replays one log line per pass of the loop and polls ReplayingData after each DoEvents, so
    ''' other handlers can pause, resume or stop it mid-file. Two-field lines are header settings
    ''' and three-field lines are measurement points. An OpenMode other than Modes.None overrides
    ''' any mode named in the file.
    ''' </summary>
    Private Sub ReplayLogFile(ByVal FileName As String, ByVal OpenMode As Modes)
        DataFolder = Path.GetDirectoryName(FileName)
        Me.Text = ProductName & " - " & FileName

        ' The whole file is read up front because ReplayIndex is moved by hand inside the loop and
        ' the next line must be reachable to look for a trace image.
        Dim TheLines() As String = File.ReadAllLines(FileName)
        Call GetMapBounds()
        Call ClearLog()
        Application.DoEvents()
        ReplayingData = ReplayModes.Running
        LogFileLoaded = True
        Dim LogFileSize = New FileInfo(FileName)
        Dim NumBytes = LogFileSize.Length
        ' ReplayIndex is adjusted inside the loop. It is decremented while paused so the For step
        ' lands on the same line again, and incremented after an image line so that line is not
        ' parsed as data.
        For ReplayIndex = 0 To TheLines.Length - 1
            ToolStripStatusLabel1.Text = "Loaded " & ReplayIndex.ToString & " of " & CStr(TheLines.Length - 1) & (ReplayIndex / TheLines.Length).ToString("  (0.0%)")
            Application.DoEvents()
            If ReplayingData = ReplayModes.Running Then
                ToolStripStatusLabel1.Text = "Replaying. Space: Fast-forward; Esc: Pause."
                Call ResizeMainWindow()
                ' ", " is replaced first so a comma-space separator becomes "; " and survives. Any
                ' remaining comma or dot then becomes SystemDot, so "12.5" and "12,5" both reach
                ' the converters with the same decimal mark, and the result is split on tabs.
                Dim TheParts() As String = TheLines(ReplayIndex).Replace(", ", "; ").Replace(",", SystemDot).Replace(".", SystemDot).Split(Chr(9))
                If TheParts.Length = 2 Then
                    ' Threshold: is applied according to OperationMode at the moment it is read.
                    ' For modes other than multiple-emitter or spectrum-clearing the value is
                    ' dropped, so a Mode: line must precede it to take effect.
                    If TheParts(0) = "Mode:" Then
                        If OpenMode = Modes.None Then
                            ' The mode name is matched by prefix only, and any text not starting
                            ' with one of the three known words falls back to single-emitter.
                            If TheParts(1).StartsWith("Spectrum") Then
                                OperationMode = Modes.SpectrumClearing
                            ElseIf TheParts(1).StartsWith("Multiple") Then
                                OperationMode = Modes.MultipleEmitter
                            ElseIf TheParts(1).StartsWith("Perimeter") Then
                                OperationMode = Modes.SurveyDriving
                            Else
                                OperationMode = Modes.SingleEmitter
                            End If
                        Else
                            OperationMode = OpenMode
                        End If
                    ElseIf TheParts(0) = "Threshold:" Then
                        If OperationMode = Modes.MultipleEmitter Then
                            MultiEmitterThreshold = Convert.ToSingle(TheParts(1))
                        ElseIf OperationMode = Modes.SpectrumClearing Then
                            SpectrumClearingThreshold = Convert.ToSingle(TheParts(1))
                        End If
                    ElseIf TheParts(0) = "CenterFreq:" Then
                        TraceCenter = Convert.ToSingle(TheParts(1))
                    ElseIf TheParts(0) = "FreqSpan:" Then
                        TraceSpan = Convert.ToSingle(TheParts(1))
                    End If
                ElseIf TheParts.Length = 3 Then
                    ' GPSString2Decimal fills MobileLatitude and MobileLongitude in radians, as
                    ' the degree conversion below shows. For example, 0.5 rad displays as
                    ' 28.647890.
                    Dim TheText = TheParts(0).Replace(",", ";")
                    GPSString2Decimal(TheText, MobileLatitude, MobileLongitude)
                    lblGPSLocation.Tag = TheText
                    If boolGPSinDecimal Then
                        lblGPSLocation.Text = (180 * MobileLatitude / Math.PI).ToString("F6") & "; " & (180 * MobileLongitude / Math.PI).ToString("F6")
                    Else
                        lblGPSLocation.Text = TheText
                    End If
                    ' Centering always happens when PointCounter is 1, and False is passed as the
                    ' first argument then. After that it happens only with AutoCentering on and
                    ' BreakPause off.
                    If PointCounter = 1 Or (AutoCentering And Not (BreakPause)) Then
                        Call CenterMap2Vehicle(PointCounter > 1, AutoCenterAtPercent)
                    End If
                    ' The third field is the maximum power. The second field is not read here.
                    Dim MaxPwr As Single = rsVal(TheParts(2).Replace(",", SystemDot).Replace(".", SystemDot), 0.0)
                    ' MeasPoints grows so its upper bound equals PointCounter, and the new point
                    ' is stored at that index before PointCounter advances. With PointCounter at 5
                    ' the array becomes 0..5 and the point lands at index 5.
                    ReDim Preserve MeasPoints(PointCounter)
                    MeasPoints(PointCounter).RawPwr = MaxPwr
                    MeasPoints(PointCounter).GPSMobile = lblGPSLocation.Tag
                    ' Uses EstimatedLatitude/EstimatedLongitude as they stand before this point's
                    ' own CalcLocation runs below.
                    MeasPoints(PointCounter).GPSMobileCal = FormattedGPS(EstimatedLatitude, EstimatedLongitude)
                    GPSString2Decimal(MeasPoints(PointCounter).GPSMobile, MeasPoints(PointCounter).LatRad, MeasPoints(PointCounter).LngRad)
                    MeasPoints(PointCounter).LatDeg = 180 * MeasPoints(PointCounter).LatRad / Math.PI
                    MeasPoints(PointCounter).LngDeg = 180 * MeasPoints(PointCounter).LngRad / Math.PI
                    If PlayAudioTones Then osc.Frequency = GetNote(MaxPwr)
                    ' A following line starting with <TraceImage carries the point's trace as
                    ' base64. The tag is removed, the last two characters are dropped when the
                    ' rest is longer than 3, and the text is trimmed and decoded.
                    If ReplayIndex + 1 < TheLines.Length AndAlso TheLines(ReplayIndex + 1).StartsWith("<TraceImage") Then
                        Dim ImageString = TheLines(ReplayIndex + 1).Substring("<TraceImage".Length())
                        If ImageString.Length > 3 Then ImageString = ImageString.Substring(0, ImageString.Length - 2).Trim
                        Dim ImageStream = New MemoryStream(ConvertFromBase64(ImageString))
                        ' Wrapping the result in a new Bitmap copies the pixels, so the stream can
                        ' be closed immediately afterwards without invalidating the stored image.
                        MeasPoints(PointCounter).Image = New Bitmap(Image.FromStream(ImageStream))
                        ' The replayed trace replaces the trace panel background only when
                        ' PowerMode is 1.
                        If PowerMode = 1 Then
                            pnlTrace.BackgroundImage = MeasPoints(PointCounter).Image
                        End If
                        ImageString = ""
                        ImageStream.Close()
                        ImageStream.Dispose()
                        ReplayIndex += 1
                    End If
                    PointCounter += 1
                    ' Each new point reruns smoothing over the data. The full location estimate
                    ' runs only when BreakPause is off; otherwise just the power bars refresh.
                    Call SmoothData()
                    If Not (BreakPause) Then
                        Call CalcLocation(True)
                    Else
                        UpdatePowerBars()
                    End If
                    UnSavedData = True
                End If
            ElseIf ReplayingData = ReplayModes.Paused Then
                ToolStripStatusLabel1.Text = "Paused.  Space: Continue; Esc: Stop."
                ' Cancels the coming For step so the same line is examined on the next pass. The
                ' loop keeps cycling through Pause(0.25) until ReplayingData becomes Running or
                ' Off.
                ReplayIndex -= 1
            ElseIf ReplayingData = ReplayModes.Off Then
                Exit For
            End If
            Call Pause(0.25)
        Next
        ' Reached both at the end of the file and after a stop, so the mode and replay state are
        ' reset either way.
        Call SetOperationMode(Modes.None)
        ReplayingData = ReplayModes.Off
    End Sub

#Region " Map Files "
    ''' <summary>
    ''' Loads a tab-separated list of .shp paths in three passes. It patches the attribute files,
    ''' moves the base-station layer to the end or drops it, then adds each layer. A failure on a
    ''' single file only sets WarningMessage, while a failure in the final show and zoom step clears
    ''' all layers and alerts the user.
    ''' </summary>
    Private Sub LoadOSMMaps(ShapeFiles As String)
        Dim Index As Integer = 0
        WarningMessage = ""
        easyGISMap.SuspendLayout()
        easyGISMap.ClearShapeFiles()
        Dim Filenames() As String = ShapeFiles.Split(CChar(vbTab))
        LoadingMaps = True
        Dim DBFName As String = ""
        For Index = 0 To Filenames.Length - 1
            Try
                ' The companion .dbf path comes from a case-sensitive replace of ".shp". In each
                ' existing file the byte at offset 29 is overwritten with zero before any layer
                ' opens it, and errors here are only written to the console.
                DBFName = Filenames(Index).Replace(".shp", ".dbf")
                If File.Exists(DBFName) Then
                    Dim DBFStream = File.OpenWrite(DBFName)
                    DBFStream.Seek(29, SeekOrigin.Begin)
                    DBFStream.WriteByte(CByte(0))
                    DBFStream.Close()
                End If
            Catch ex As Exception
                Console.WriteLine("4. " & ex.Message)
            End Try
        Next
        For index = 0 To Filenames.Length - 2
            If Filenames(index).EndsWith("BaseStations.shp") Then
                Dim tempstring As String = Filenames(Filenames.Length - 1)
                Filenames(Filenames.Length - 1) = Filenames(index)
                Filenames(index) = tempstring
                If boolShowBaseStationsOnMap Then
                    Exit For
                Else
                    ReDim Preserve Filenames(Filenames.Length - 2)
                    Exit For
                End If
            End If
        Next
        For Index = 0 To Filenames.Length - 1
            Dim ShapeFileName As String = Filenames(Index)
            ' Only .shp entries are used, matched case-insensitively. When an entry's folder no
            ' longer exists and its path contains the map-files folder segment, the path is
            ' rebased under the user's Documents folder, keeping that segment and everything after
            ' it.
            If ShapeFileName.EndsWith(".shp", StringComparison.InvariantCultureIgnoreCase) Then
                Try
                    If Not Directory.Exists(Path.GetDirectoryName(ShapeFileName)) Then
                        If ShapeFileName.Contains("\Rendalor MapFiles\") Then
                            ShapeFileName = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & ShapeFileName.Substring(ShapeFileName.IndexOf("\Rendalor MapFiles\"))
                        End If
                    End If
                    ' Index + 1 gives the layer a 1-based position in the list.
                    If boolShowBaseStationsOnMap OrElse Not (ShapeFileName.Contains("BaseStations.shp")) Then Call AddingAShapeFile(ShapeFileName, Index + 1)
                Catch ex As Exception
                    WarningMessage = "Failed to load one or more shape files."
                End Try
            End If
        Next
        Try
            easyGISMap.Show()
            Me.Show()
            easyGISMap.RenderQuality = RenderQuality.Auto
            easyGISMap.ZoomToFullExtent()
            ' Centers only when neither coordinate equals -1. The stored radians are converted to
            ' degrees, and PointD takes longitude as X and latitude as Y, at zoom 25600.
            If MobileLatitude <> -1 And MobileLongitude <> -1 Then
                Dim Lat As Double = 180 * MobileLatitude / Math.PI
                Dim Lng As Double = 180 * MobileLongitude / Math.PI
                easyGISMap.SetZoomAndCentre(25600, New PointD(Lng, Lat))
            End If
            easyGISMap.ResumeLayout()
            Call GetMapBounds()
            Call GetMetersPerPixel()
        Catch ex As Exception
            easyGISMap.ClearShapeFiles()
            MsgBox("There was an error reading the map files." & vbNewLine & _
                   "Could not complete operation.", MsgBoxStyle.Critical)
        End Try
        LoadingMaps = False
    End Sub

    ''' <summary>
    ''' Adds a layer only when the file exists, labelling features by their Name field. A
    ''' BaseStations layer gets point styling and tooltips and is kept in BS_Shapefile. Every layer
    ''' gets the same table of colours keyed on its type attribute, and Index advances only when a
    ''' layer is added.
    ''' </summary>
    Private Sub AddingAShapeFile(ByVal Filename As String, ByRef Index As Integer)
        If File.Exists(Filename) Then
            Dim newshp As EGIS.ShapeFileLib.ShapeFile = easyGISMap.AddShapeFile(Filename, "ShapeFile", "")
            newshp.RenderSettings.FieldName = "Name"
            If Filename.EndsWith("BaseStations.shp") Then
                BS_Shapefile = newshp
                newshp.RenderSettings.PointSize = 9
                newshp.RenderSettings.FillColor = clrBSColor
                newshp.RenderSettings.FillInterior = True
                newshp.RenderSettings.OutlineColor = Color.Black
                newshp.RenderSettings.ToolTipFieldName = "Name"
            End If
            newshp.RenderSettings.Font = New Font("Arial", 12)
            ' Keys must stay distinct, because Dictionary.Add throws on a duplicate key.
            Dim customcategories As New Dictionary(Of String, Color)()
            customcategories.Add("river", Color.LightBlue)
            customcategories.Add("dam", Color.LightBlue)
            customcategories.Add("stream", Color.LightBlue)
            customcategories.Add("water", Color.LightBlue)
            customcategories.Add("riverbank", Color.LightBlue)
            customcategories.Add("drain", Color.LightBlue)
            customcategories.Add("reservoir", Color.LightBlue)
            customcategories.Add("taxiway", Color.Gray)
            customcategories.Add("runway", Color.Black)
            customcategories.Add("park", Color.Honeydew)
            customcategories.Add("forest", Color.FromArgb(230, 255, 230))
            newshp.RenderSettings.CustomRenderSettings = New RoadTypeCustomRenderSettings(newshp.RenderSettings, "type", customcategories)
            Index += 1
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Marks every key press and release on the map control as handled.
    ''' </summary>
    Private Sub easyGISMap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles easyGISMap.KeyDown, easyGISMap.KeyUp
        e.Handled = True
    End Sub

    Private Sub easyGISMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles easyGISMap.MouseDown
        ' Pressing the mouse on the map wipes the overlay form's surface to white.
        Using FormGraphics As Graphics = OverlayForm.CreateGraphics
            FormGraphics.Clear(Color.White)
        End Using
    End Sub

    Private Sub easyGISMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles easyGISMap.MouseMove
        ' MouseUp only sets the flag. Bounds and the draw window are recomputed on the first move
        ' after release, and clearing the flag makes later moves do nothing until the next
        ' release.
        If MouseButttonUp Then
            GetOSMBounds()
            SetDrawWindow()
            MouseButttonUp = False
        End If
    End Sub

    Private Sub easyGISMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles easyGISMap.MouseUp
        MouseButttonUp = True
    End Sub

    Private Sub GetOSMBounds()
        ' Converts the pixel corners (0,0) and (Width,Height) to map coordinates, where X is
        ' longitude and Y is latitude. The center is their mean, so a top of 40.2 and a bottom of
        ' 39.8 give 40.0.
        Dim TL As PointD = easyGISMap.PixelCoordToGisPoint(New Point(0, 0))
        MapUX = TL.X
        MapUY = TL.Y
        Dim UpperLeftCorner As LatLongCoordinate
        UpperLeftCorner.Longitude = TL.X
        UpperLeftCorner.Latitude = TL.Y
        Dim BR As PointD = easyGISMap.PixelCoordToGisPoint(New Point(easyGISMap.Width, easyGISMap.Height))
        MapLX = BR.X
        MapLY = BR.Y
        Dim LowerRightCorner As LatLongCoordinate
        LowerRightCorner.Longitude = BR.X
        LowerRightCorner.Latitude = BR.Y
        MapLatitiude = (MapLY + MapUY) / 2
        MapLongitude = (MapLX + MapUX) / 2
        If boolGPSinDecimal Then
            lblMapCenter.Text = MapLatitiude.ToString("F6") & "; " & MapLongitude.ToString("F6")
        Else
            lblMapCenter.Text = DegreesMinutesSecondsFromDecimal(MapLatitiude, 2, False) & "; " & DegreesMinutesSecondsFromDecimal(MapLongitude, 1, False)
        End If
        GetMetersPerPixel()
    End Sub

    Private Sub easyGISMap_ShapeFilesChanged(ByVal sender As Object, ByVal e As EventArgs) Handles easyGISMap.ShapeFilesChanged
        ' A layer change and a resize both shift the visible area, so bounds and the draw window
        ' are recomputed.
        GetOSMBounds()
        SetDrawWindow()
    End Sub

    Private Sub easyGISMap_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles easyGISMap.SizeChanged
        GetOSMBounds()
        SetDrawWindow()
    End Sub

    Private Sub easyGISMap_ZoomLevelChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles easyGISMap.ZoomLevelChanged
        GetOSMBounds()
        ' During LoadOSMMaps, zoom changes from ZoomToFullExtent and SetZoomAndCentre only refresh
        ' bounds; CalcLocation waits until loading ends.
        If Not LoadingMaps Then
            CalcLocation(True)
        End If
    End Sub

    Private WithEvents VolumeTimer As System.Windows.Forms.Timer

    Private Sub SpeakerToolStripLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeakerToolStripLabel.Click
        If boolSpeak Then SpeakIt(VoicePromptsOnPhrase)
        Dim VolLeft, VolRight As UShort
        ' GetVolume gives 0 to 65535 per channel, and integer division by 6553 maps that to slider
        ' steps 0 to 10. For example, 32768 \ 6553 = 5 and 65535 \ 6553 = 10. The slider shows the
        ' louder channel.
        GetVolume(VolLeft, VolRight)
        VolLeft = CUShort(VolLeft \ 6553)
        VolRight = CUShort(VolRight \ 6553)
        pnlVolume.Parent = Me
        ' Places the panel just above the status strip, overlapping it by 3 pixels, and aligned
        ' with the speaker label.
        pnlVolume.Top = StatusStrip1.Top - pnlVolume.Height + 3
        pnlVolume.Left = SpeakerToolStripLabel.Bounds.Left
        tbVolume.Value = Math.Max(VolLeft, VolRight)
        pnlVolume.Visible = True
    End Sub

    Private Sub SpeakerToolStripLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeakerToolStripLabel.MouseLeave
        ' Leaving the speaker label starts a 300 ms timer. The tick hides the panel unless the
        ' pointer entered the slider meanwhile and set boolShowVolume; leaving the slider hides it
        ' at once.
        VolumeTimer.Interval = 300
        VolumeTimer.Start()
    End Sub

    Private Sub tbVolume_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbVolume.MouseEnter
        boolShowVolume = True
    End Sub

    Private Sub tbVolume_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbVolume.MouseLeave
        VolumeTimer.Stop()
        boolShowVolume = False
        pnlVolume.Visible = False
    End Sub

    Private Sub tbVolume_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbVolume.Scroll
        ' Scales the slider value back by 6553 and applies it to both channels. A value of 10
        ' gives 65530, which is within UShort range.
        SetVolume(CUShort(6553 * tbVolume.Value), CUShort(6553 * tbVolume.Value))
        If boolSpeak Then SpeakIt(tbVolume.Value.ToString())
    End Sub

    Private Sub VolumeTimer_Tick() Handles VolumeTimer.Tick
        VolumeTimer.Stop()
        pnlVolume.Visible = boolShowVolume
    End Sub

    Private Sub GPSExternalToolStripLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GPSExternalToolStripLabel.Click
    End Sub

    Private Sub ProductInformationAndMapSourcesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProductInformationAndMapSourcesToolStripMenuItem.Click
        ' The product information page is opened only when CheckForInternetConnection reports a
        ' connection.
        If CheckForInternetConnection() Then System.Diagnostics.Process.Start("https://www.product-info.example/map-sources")
    End Sub

    Private Sub SquelchLimitOffToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SquelchLimitOffToolStripMenuItem.Click
        ' The slider works in tenths: its -1200..-200 range stands for -120.0 to -20.0. The
        ' current limit is scaled by 10 and clamped, so -85.3 becomes -853 and -150 becomes -1200.
        ' The text box is prefilled only when the limit is above -200.
        With New frmSquelch()
            If SquelchLimit > -200 Then .txtSquelch.Text = SquelchLimit.ToString("#0.0")
            .TrackBar.Maximum = -200
            .TrackBar.Minimum = -1200
            .TrackBar.SmallChange = 1
            .TrackBar.LargeChange = 1
            .TrackBar.Value = Math.Max(Math.Min(CInt(10 * SquelchLimit), .TrackBar.Maximum), .TrackBar.Minimum)
            .Label1.Text = PwrUnits
            .Label1.Left = .TrackBar.Left + .TrackBar.Width - .Label1.Width
            .txtSquelch.Left = .Label1.Left - 2 - .txtSquelch.Width
            .Label2.Left = .txtSquelch.Left - 8 - .Label2.Width
            Dim ReturnValue = .ShowDialog
            ' Yes stores the entered limit and enables squelching. No stores the limit but
            ' disables squelching. Any other result leaves the settings unchanged and only resyncs
            ' the check mark.
            If ReturnValue = DialogResult.Yes Then
                SquelchLimit = rsVal(.txtSquelch.Text, 0.0)
                SquelchLimitOffToolStripMenuItem.Checked = True
                boolSquelchData = True
            ElseIf ReturnValue = DialogResult.No Then
                SquelchLimit = rsVal(.txtSquelch.Text, 0.0)
                SquelchLimitOffToolStripMenuItem.Checked = False
                boolSquelchData = False
            Else
                SquelchLimitOffToolStripMenuItem.Checked = boolSquelchData
            End If
            SquelchToolStripLabel.Enabled = boolSquelchData
        End With
    End Sub

    Private Sub FontSizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontSizeToolStripMenuItem9.Click, FontSizeToolStripMenuItem16.Click, FontSizeToolStripMenuItem14.Click, FontSizeToolStripMenuItem11.Click, FontSizeToolStripMenuItem10.Click, FontSizeToolStripMenuItem12.Click
        ' Each size item's Tag holds its point size as text.
        If Integer.TryParse(CType(sender, ToolStripMenuItem).Tag.ToString, MenuFontSize) Then SetFontSize()
    End Sub

    Private Sub MenuFontToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFontToolStripMenuItem.DropDownOpening
        FontSizeToolStripMenuItem9.Checked = MenuFontSize = 9
        FontSizeToolStripMenuItem10.Checked = MenuFontSize = 10
        FontSizeToolStripMenuItem11.Checked = MenuFontSize = 11
        FontSizeToolStripMenuItem12.Checked = MenuFontSize = 12
        FontSizeToolStripMenuItem14.Checked = MenuFontSize = 14
        FontSizeToolStripMenuItem16.Checked = MenuFontSize = 16
    End Sub

    Private Sub SetFontSize()
        ' Every font below takes MenuStrip1's family after MenuStrip1 is replaced, so all of them
        ' share one family. At size 12 the strip is 8 + 2 × 12 = 32 px tall, the icons are 24×24,
        ' and the flux panel is 8 + CInt(19.2) = 27 px.
        MenuStrip1.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
        StatusStrip1.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
        lblMinMaxTime.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
        lblMinMaxTime.Left = tbMinMaxPeriod.Left + tbMinMaxPeriod.Width + 2
        lblAntennaName.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
        lblFluxDensity.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
        chkShowLocationWithFluxDensity.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
        StatusStrip1.Height = 8 + 2 * MenuFontSize
        StatusStrip1.ImageScalingSize = New Size(2 * MenuFontSize, 2 * MenuFontSize)
        lblRunPause.Height = StatusStrip1.ImageScalingSize.Height
        lblRunPause.Width = StatusStrip1.ImageScalingSize.Width
        SpeechToolStripLabel.Width = StatusStrip1.ImageScalingSize.Width
        TonesToolStripLabel.Width = StatusStrip1.ImageScalingSize.Width
        SpeakerToolStripLabel.Width = StatusStrip1.ImageScalingSize.Width
        SquelchToolStripLabel.Width = StatusStrip1.ImageScalingSize.Width
        SensitivityToolStripStatusLabel.Width = StatusStrip1.ImageScalingSize.Width
        MinMaxToolStripLabel.Width = StatusStrip1.ImageScalingSize.Width
        pnlFluxDensity.Height = 8 + CInt(1.6 * MenuFontSize)
        UpdateColorScale()
    End Sub

    Private Sub CaptureScreenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaptureScreenToolStripMenuItem.Click
        CaptureScreen()
    End Sub

    Private Sub CaptureScreen(Optional ByVal Subfolder As String = "")
        Dim DpiGraphics As Graphics = Me.CreateGraphics
        ' Scales form sizes and screen coordinates by SystemDPI over the actual DpiX. For example,
        ' 96 over 144 gives about 0.667.
        Dim ScaleFactor As Single = SystemDPI / DpiGraphics.DpiX
        DpiGraphics.Dispose()
        ' The capture region starts at pnlSetup's top-left corner on screen. It is as wide as
        ' OverlayForm and as tall as the overlay plus the setup panel.
        Dim CaptureSize As Size = New Size(CInt(OverlayForm.Width * ScaleFactor), CInt((OverlayForm.Height + pnlSetup.Height) * ScaleFactor))
        Dim capture As New Bitmap(CaptureSize.Width, CaptureSize.Height)
        Dim UL As Point = Me.PointToScreen(New Point(pnlSetup.Left, pnlSetup.Top))
        UL.X = CInt(ScaleFactor * UL.X)
        UL.Y = CInt(ScaleFactor * UL.Y)
        Dim CaptureGraphic As Graphics = Graphics.FromImage(capture)
        CaptureGraphic.CopyFromScreen(UL.X, UL.Y, 0, 0, CaptureSize)
        Dim FolderName = ScreenFolder
        If Not (Directory.Exists(FolderName)) Then Directory.CreateDirectory(FolderName)
        If Subfolder.Length > 0 Then
            FolderName &= "\" & Subfolder
            If Not (Directory.Exists(FolderName)) Then Directory.CreateDirectory(FolderName)
        End If
        ' The file name is built from the current time. If that name already exists, "(1)", "(2)"
        ' and so on are appended until an unused name is found.
        Dim FileNameBase = FolderName & "\" & Now.ToString("M-d-yyyy h.mm.ss tt")
        Dim Filename = FileNameBase & ".png"
        Dim index = 1
        While File.Exists(Filename)
            Filename = FileNameBase & "(" & index.ToString & ").png"
            index += 1
        End While
        ' Written through a file stream so the path takes the same file layer as the folder
        ' checks above (GDI+ given a path name does not, under Mono).
        Using PngFile As FileStream = File.Create(Filename)
            capture.Save(PngFile, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        capture.Dispose()
        CaptureGraphic.Dispose()
    End Sub


    Private Sub NoneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoneToolStripMenuItem.Click
        MinMaxHold = MinMax.Normal
        SetMinMaxHoldState(Nothing)
    End Sub

    Private Sub MinHoldToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinHoldToolStripMenuItem.Click
        MinMaxHold = MinMax.Min
        SetMinMaxHoldState(ImageList2.Images("MinOn.png"))
    End Sub

    Private Sub MaxHoldToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxHoldToolStripMenuItem.Click
        MinMaxHold = MinMax.Max
        SetMinMaxHoldState(ImageList2.Images("MaxOn.png"))
    End Sub

    ''' <summary>
    ''' The hold slider and its label are visible only when MinMaxHold &gt; 0, and the drive-slow
    ''' warning also needs a hold time over 4 s. The warning is yellow above 10 s, white from 5 to
    ''' 10 s and black otherwise, so 7 s shows white. Passing Nothing from the None handler clears
    ''' both icons.
    ''' </summary>
    Private Sub SetMinMaxHoldState(ByVal MenuImage As Image)
        tbMinMaxPeriod.Value = MinMaxHoldTime
        tbMinMaxPeriod.Visible = MinMaxHold > 0
        lblMinMaxTime.Left = tbMinMaxPeriod.Left + tbMinMaxPeriod.Width + 2
        lblMinMaxTime.Visible = MinMaxHold > 0
        lblMinMaxTime.Text = String.Format("{0} s", MinMaxHoldTime)
        lblDriveSlow.Visible = MinMaxHold > 0 And MinMaxHoldTime > 4
        If MinMaxHoldTime > 10 Then
            lblDriveSlow.ForeColor = Color.Yellow
        ElseIf MinMaxHoldTime > 4 Then
            lblDriveSlow.ForeColor = Color.White
        Else
            lblDriveSlow.ForeColor = Color.Black
        End If
        MinMaxToolStripLabel.Enabled = (MinMaxHold > 0)
        MinMaxToolStripLabel.Image = MenuImage
        MinMaxHoldToolStripMenuItem.Image = MenuImage
        NoneToolStripMenuItem.Checked = MinMaxHold <= 0
        MinHoldToolStripMenuItem.Checked = MinMaxHold = MinMax.Min
        MaxHoldToolStripMenuItem.Checked = MinMaxHold > 2
    End Sub

    Private Sub tbMinMaxPeriod_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbMinMaxPeriod.Scroll
        ' Applies the same colour thresholds as SetMinMaxHoldState, but visibility here depends
        ' only on the hold time.
        MinMaxHoldTime = tbMinMaxPeriod.Value
        lblMinMaxTime.Text = MinMaxHoldTime.ToString("#0 s")
        If MinMaxHoldTime > 10 Then
            lblDriveSlow.ForeColor = Color.Yellow
        ElseIf MinMaxHoldTime > 4 Then
            lblDriveSlow.ForeColor = Color.White
        Else
            lblDriveSlow.ForeColor = Color.Black
        End If
        lblDriveSlow.Visible = MinMaxHoldTime > 4
    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click
        System.Diagnostics.Process.Start(ScreenFolder)
    End Sub

    Private Sub pnlTrace_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTrace.DoubleClick
        ' Double-click toggles the full-screen trace. When disconnected with a point selected,
        ' that point's stored TraceData is drawn once at full size. With neither a connection nor
        ' a selection, a message is shown instead.
        If FullScreenTraceMode Then
            StopFullScreenTrace()
        ElseIf Connected Then
            StartFullScreenTrace()
        ElseIf PointSelector > -1 AndAlso MeasPoints.Length > 0 Then
            StartFullScreenTrace()
            pctrFullScreenTrace.BackgroundImage = DrawTrace(MeasPoints(PointSelector).TraceData, pctrFullScreenTrace.Width, pctrFullScreenTrace.Height, True, True, "", False)
        ElseIf Not (Connected) Then
            ShowMessage("Nothing to show.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, AppName)
        End If
    End Sub

    Private Sub StartFullScreenTrace()
        ' Full-screen mode hides every map viewer and the overlay, disables Panel1 and switches
        ' the data timer to FullScreenInterval. StopFullScreenTrace reverses this, showing only
        ' the viewer matching MapSource.
        FullScreenTraceMode = True
        pctrFullScreenTrace.Visible = True
        Panel1.Enabled = False
        easyGISMap.Visible = False
        wbMap.Visible = False
        MapFileViewer.Visible = False
        TimerGetData.Interval = FullScreenInterval
        OverlayForm.Visible = False
    End Sub

    Private Sub StopFullScreenTrace()
        FullScreenTraceMode = False
        pctrFullScreenTrace.Visible = False
        Panel1.Enabled = True
        easyGISMap.Visible = (MapSource = MapSources.OpenSource)
        wbMap.Visible = (MapSource = MapSources.Google Or MapSource = MapSources.Baidu)
        MapFileViewer.Visible = (MapSource = MapSources.ImageFile)
        TimerGetData.Interval = DataCaptureInterval
        OverlayForm.Visible = True
    End Sub

    Private Sub RuralToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RuralToolStripMenuItem.Click, UrbanToolStripMenuItem.Click, TurnSensitivityOffToolStripMenuItem.Click, SuburbanToolStripMenuItem.Click, SemiruralToolStripMenuItem.Click, SemiurbanToolStripMenuItem.Click
        ' The clicked item's Tag is parsed by rlVal into Sensitivity. Smoothing and location are
        ' rerun over the existing points so the new setting applies at once.
        Dim MI As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        Sensitivity = CInt(rlVal(TryCast(MI.Tag, String)))
        SetSensitivityIcon()
        SmoothData()
        CalcLocation(True)
    End Sub

    Private Sub LowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowToolStripMenuItem.Click, HighToolStripMenuItem.Click, MediumToolStripMenuItem.Click
        Dim MI As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        ' Same path as the sensitivity items, but the Tag sets PeakDetectThreshold.
        PeakDetectThreshold = CInt(rlVal(TryCast(MI.Tag, String)))
        SetSensitivityIcon()
        SmoothData()
        CalcLocation(True)
    End Sub

    Private Sub wbMap_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles wbMap.PreviewKeyDown
        ' A key press aimed at the browser map moves focus to TextBox1, so later keys reach the
        ' form's controls instead.
        TextBox1.Focus()
    End Sub

    Private Sub ScanDrivingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanDrivingToolStripMenuItem.Click
        ' Each mode menu item simply passes its mode to SetOperationMode.
        SetOperationMode(Modes.SurveyDriving)
    End Sub

    Private Sub SingleEmitterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SingleEmitterToolStripMenuItem.Click
        SetOperationMode(Modes.SingleEmitter)
    End Sub

End Class
