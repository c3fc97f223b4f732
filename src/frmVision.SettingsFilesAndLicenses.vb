' Provides the main form's menu handlers for detection thresholds, saved settings, map sources and
' licenses. The threshold handlers reuse one frmSquelch dialog and relabel it for each setting.
' Saving writes form fields, and instrument values queried over SCPI, as "Key: value" lines.
' RecallSettings reads those lines back and replays any instrument lines as SCPI set commands. The
' recall menu and the recent-file list both go through RecallSettings. Network license handlers
' send requests with SendServerRequest, parse "code:payload" replies, and rewrite the local file
' through ReadLicenseFile and WriteLicenseFile.
Imports VisionAPI
Imports EGIS.ShapeFileLib
Imports System.Management
Imports Ionic.Zip
Imports System.IO
Imports NationalInstruments.VisaNS
Imports VB = Microsoft.VisualBasic

Partial Public Class frmVision
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Reuses the squelch dialog as a one-button threshold editor. Only a Yes result stores the typed
  ''' threshold and switches to multiple-emitter mode; any other result leaves both unchanged.
  ''' </summary>
  Private Sub MultipleEmitterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultipleEmitterToolStripMenuItem.Click
    Dim frmSquelch As New frmSquelch

    frmSquelch.Text = "Set Mutliple Emitter Threshold"
    frmSquelch.lblInstruct.Text = "Enter the height (in dB) a peak must rise above a local minimum on either side to be considered an emitter source."
    frmSquelch.Label2.Text = "Threshold:"
    frmSquelch.Label1.Text = PwrUnits
    ' Hides the second button and moves the first into its place, so a single OK button remains
    ' where the second one was.
    frmSquelch.Button2.Visible = False
    frmSquelch.Button1.Location = frmSquelch.Button2.Location
    frmSquelch.Button1.Text = "OK"
    frmSquelch.txtSquelch.Text = MultiEmitterThreshold.ToString("#0.00")
    ' The track bar works in tenths of a dB, so 10..500 covers 1.0 to 50.0 dB. A threshold of 6.5
    ' gives 65, and 0.5 gives 5, which is clamped up to 10.
    frmSquelch.TrackBar.Maximum = 500
    frmSquelch.TrackBar.Minimum = 10
    frmSquelch.TrackBar.SmallChange = 1
    frmSquelch.TrackBar.LargeChange = 1
    frmSquelch.TrackBar.Value = Math.Max(Math.Min(CInt(10 * MultiEmitterThreshold), frmSquelch.TrackBar.Maximum), frmSquelch.TrackBar.Minimum)
    ' Right-aligns the units label with the track bar's right edge. The text box goes 2 pixels to
    ' its left, and the caption goes 8 pixels left of the text box.
    frmSquelch.Label1.Left = frmSquelch.TrackBar.Left + frmSquelch.TrackBar.Width - frmSquelch.Label1.Width
    frmSquelch.txtSquelch.Left = frmSquelch.Label1.Left - 2 - frmSquelch.txtSquelch.Width
    frmSquelch.Label2.Left = frmSquelch.txtSquelch.Left - 8 - frmSquelch.Label2.Width

    If frmSquelch.ShowDialog() = Windows.Forms.DialogResult.Yes Then
      ' The stored value comes from the text box, not from the track bar position.
      MultiEmitterThreshold = rsVal(frmSquelch.txtSquelch.Text, 0)
      SetOperationMode(Modes.MultipleEmitter)
    End If
  End Sub

  ''' <summary>
  ''' Uses the same dialog layout as the multiple-emitter threshold, adding a save-image checkbox.
  ''' Threshold, mode and checkbox state are applied only on a Yes result.
  ''' </summary>
  Private Sub SpectrumClearingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpectrumClearingToolStripMenuItem.Click
    Dim frmSquelch As New frmSquelch

    frmSquelch.Text = "Set Spectrum Clearing Threshold"
    frmSquelch.lblInstruct.Text = "Enter the threshold power (in dBm) at which an alarm is triggered for over-power."
    frmSquelch.Label2.Text = "Threshold:"
    frmSquelch.Label1.Text = PwrUnits
    frmSquelch.Button2.Visible = False
    frmSquelch.Button1.Location = frmSquelch.Button2.Location
    frmSquelch.Button1.Text = "OK"
    ' The save-image checkbox is shown only in this use of the dialog, and it starts from the
    ' current flag.
    frmSquelch.chkSavePNG.Checked = SpectrunClearingSaveImage
    frmSquelch.chkSavePNG.Visible = True
    frmSquelch.txtSquelch.Text = SpectrumClearingThreshold.ToString("#0.00")
    ' Negative tenths of a dBm: -1200..-200 covers -120.0 to -20.0. For example, -85.3 becomes
    ' -853, and -10 becomes -100, which is clamped to -200.
    frmSquelch.TrackBar.Maximum = -200
    frmSquelch.TrackBar.Minimum = -1200
    frmSquelch.TrackBar.SmallChange = 1
    frmSquelch.TrackBar.LargeChange = 1
    frmSquelch.TrackBar.Value = Math.Max(Math.Min(CInt(10 * SpectrumClearingThreshold), frmSquelch.TrackBar.Maximum), frmSquelch.TrackBar.Minimum)
    frmSquelch.Label1.Left = frmSquelch.TrackBar.Left + frmSquelch.TrackBar.Width - frmSquelch.Label1.Width
    frmSquelch.txtSquelch.Left = frmSquelch.Label1.Left - 2 - frmSquelch.txtSquelch.Width
    frmSquelch.Label2.Left = frmSquelch.txtSquelch.Left - 8 - frmSquelch.Label2.Width

    If frmSquelch.ShowDialog() = Windows.Forms.DialogResult.Yes Then
      SpectrumClearingThreshold = rsVal(frmSquelch.txtSquelch.Text, 0)
      SetOperationMode(Modes.SpectrumClearing)
      ' A cancelled dialog also discards any change to the checkbox.
      SpectrunClearingSaveImage = frmSquelch.chkSavePNG.Checked
    End If
  End Sub

  ''' <summary>
  ''' Shows a three-step progress dialog for switching to fixed-probe mode. Step 2 passes only if
  ''' the traces server answers "PING" with "OK", and only then is the mode switched. Step 3 passes
  ''' if the base-station panel is visible after the switch.
  ''' </summary>
  Private Sub FixedProbeLocatorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FixedProbeLocatorToolStripMenuItem.Click
    Dim frmVisionContact As New frmVisionContact
    Dim FailedClient As Boolean = False

    ' Centres the progress dialog over the main form using integer division.
    frmVisionContact.Left = Me.Left + (Me.Width - frmVisionContact.Width) \ 2
    frmVisionContact.Top = Me.Top + (Me.Height - frmVisionContact.Height) \ 2
    frmVisionContact.StepIt(1, True)
    If SendTracesServerRequest("PING") = "OK" Then
      frmVisionContact.StepIt(2, True)
      SetOperationMode(Modes.FixedProbes)
      If pnlBaseStations.Visible Then
        frmVisionContact.StepIt(3, True)
      Else
        frmVisionContact.StepIt(3, False)
        FailedClient = True
      End If
    Else
      frmVisionContact.StepIt(2, False)
      FailedClient = True
    End If
    ' On failure the dialog stays up for 3 seconds instead of 1, so the failed step can be read.
    If FailedClient Then
      Pause(3)
    Else
      Pause(1)
    End If
    frmVisionContact.Hide()
    frmVisionContact.Dispose()
  End Sub

  Private Sub MenuStrip1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStrip1.Resize
    ' Centres the period control vertically in the menu strip. For example, a strip 30 high and a
    ' control 22 high give a top of 4.
    tbMinMaxPeriod.Top = (MenuStrip1.Height - tbMinMaxPeriod.Height) \ 2
  End Sub

  ''' <summary>
  ''' Writes the settings as plain "Key: value" lines. Each key matches a prefix that RecallSettings
  ''' tests with StartsWith.
  ''' </summary>
  Private Sub SaveCurrentSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveCurrentSettingsToolStripMenuItem.Click
    Dim frmSave As New SaveFileDialog
    Dim sFile As String

    frmSave.Title = "Save Program Settings File"
    frmSave.Filter = "MIH settings files|*.mih"
    frmSave.FilterIndex = 1
    frmSave.FileName = ""
    frmSave.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    If frmSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Cursor = Cursors.WaitCursor
      ' RecallSettings does not check this header line. Like any line that matches no key, it
      ' falls through to the instrument-parameter branch.
      sFile = "Mobile InterferenceHunter" & " Configuration 1.0" & vbNewLine
      ' Booleans are written with ToString as "True" or "False", which is the exact text
      ' RecallSettings compares against.
      sFile &= "ButtonSize: " & ButtonSize.ToString & vbNewLine
      sFile &= "MenuFontSize: " & MenuFontSize.ToString & vbNewLine
      sFile &= "VoicePrompts: " & boolSpeak.ToString & vbNewLine
      sFile &= "Tones: " & PlayAudioTones.ToString & vbNewLine
      sFile &= "MinMaxHold: " & MinMaxHold.ToString & vbNewLine
      sFile &= "Squelch: " & boolSquelchData.ToString & vbNewLine
      sFile &= "SquelchLimit: " & SquelchLimit.ToString & vbNewLine
      sFile &= "GrowingBreadCrumbs: " & GrowBreadCrumbs.ToString & vbNewLine
      sFile &= "LogWhileStopped: " & boolLogWhileStopped.ToString & vbNewLine
      sFile &= "Sensitivity: " & Sensitivity.ToString & vbNewLine
      sFile &= "PeakDetectThreshold: " & PeakDetectThreshold.ToString & vbNewLine
      sFile &= "SpectrumClearingThreshold: " & SpectrumClearingThreshold.ToString & vbNewLine
      sFile &= "SpectrunClearingSaveImage: " & SpectrunClearingSaveImage.ToString & vbNewLine
      sFile &= "MultipleEmitterThreshold: " & MultiEmitterThreshold.ToString & vbNewLine
      sFile &= "AutoCentering: " & AutoCentering.ToString & vbNewLine
      sFile &= "GPSInDecimal: " & boolGPSinDecimal.ToString & vbNewLine
      sFile &= "boolShowBaseStationsOnMap: " & boolShowBaseStationsOnMap.ToString & vbNewLine
      sFile &= "ShowCrossHairs: " & ShowCrossHairs.ToString & vbNewLine
      sFile &= "ShowTemperatureGrid: " & ShowTemperatureGrid.ToString & vbNewLine
      sFile &= "ShowLevelAdjustment: " & ShowLevelAdjustment.ToString & vbNewLine
      sFile &= "HalfGridWidth: " & HalfGridWidth.ToString & vbNewLine
      sFile &= "ShowLineEstimate: " & ShowLineEstimate.ToString & vbNewLine
      sFile &= "GPSInDecimal: " & boolGPSinDecimal.ToString & vbNewLine
      sFile &= "ColorScale: " & ColorScale.ToString & vbNewLine
      sFile &= "ScaleUpper: " & ScaleUpperLimit.ToString & vbNewLine
      sFile &= "ScaleLower: " & ScaleLowerLimit.ToString & vbNewLine
      sFile &= "ColorMap: " & ColorMap.ToString & vbNewLine
      sFile &= "ImageMap: " & ImageMapFile & vbNewLine
      sFile &= "MapSource: " & MapSource.ToString & vbNewLine
      sFile &= "PowerDetection: " & Sam.PowerDetectionMode.ToString & vbNewLine
      ' The device setting is saved before the instrument queries and restored after them.
      Dim sSave As String = sUSBDevice
      ' Instrument lines are added only when CanTalk2Unit(False) returns True; otherwise the file
      ' holds program settings only.
      If CanTalk2Unit(False) Then
        ' UnitParams has two columns, so Length \ 2 is its row count; 40 elements give rows 0..19.
        ' Column 0 is the file prefix and column 1 the SCPI command, which is queried with "?" and
        ' written as "prefix response".
        For ii As Integer = 0 To (UnitParams.Length \ 2) - 1
          sFile &= (UnitParams(ii, 0) & " " & SendSCPI(UnitParams(ii, 1) & "?", True, 1000, False)) & vbNewLine
        Next
      End If
      sUSBDevice = sSave
      ' WriteAllText replaces any existing file at the chosen path.
      IO.File.WriteAllText(frmSave.FileName, sFile)
      m_MruList.Add(frmSave.FileName)
      Cursor = Cursors.Default
    End If
  End Sub

  Private Sub RecallSavedSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecallSavedSettingsToolStripMenuItem.Click
    Dim frmLoad As New OpenFileDialog

    frmLoad.Title = "Recall Settings"
    frmLoad.Filter = "MIH settings files|*.mih"
    frmLoad.FilterIndex = 1
    frmLoad.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    If frmLoad.ShowDialog = Windows.Forms.DialogResult.OK Then
      Cursor = Cursors.WaitCursor
      RecallSettings(frmLoad.FileName)
      Cursor = Cursors.Default
    End If
  End Sub

  ''' <summary>
  ''' Applies each recognised line as it is read, so a file that fails partway leaves the earlier
  ''' settings in effect. ReadAllLines runs before the Try, so an unreadable file raises to the
  ''' caller before any state changes.
  ''' </summary>
  Private Sub RecallSettings(ByVal Filename As String)
    Dim sValue As String
    Dim sSave As String
    Dim sFile() As String = IO.File.ReadAllLines(Filename)

    ' Panel1 is disabled while lines are applied and re-enabled at the end.
    Panel1.Enabled = False
    sSave = sUSBDevice
    Cursor = Cursors.WaitCursor
    Try
      ' Prefixes are tested in order and the first match wins. "SquelchLimit: 5" does not match
      ' "Squelch:" because the colon falls at a different position, so the two keys stay apart.
      For Each sLine As String In sFile
        If sLine.StartsWith("ButtonSize:") Then
          ButtonSize = rlVal(sLine.Substring("ButtonSize:".Length))
          ' Clamped to 32..128, so 200 becomes 128 and 10 becomes 32.
          ButtonSize = Math.Max(Math.Min(ButtonSize, 128), 32)
          SetButtonSize(ButtonSize)
        ElseIf sLine.StartsWith("MenuFontSize:") Then
          MenuFontSize = rlVal(sLine.Substring("MenuFontSize:".Length))
          ' Clamped to 9..16, and applied to both strips using the menu strip's font name.
          MenuFontSize = Math.Max(Math.Min(MenuFontSize, 16), 9)
          MenuStrip1.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
          StatusStrip1.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
        ElseIf sLine.StartsWith("VoicePrompts:") Then
          ' Only the exact text "True" after trimming turns the flag on; any other text, including
          ' an empty value, turns it off.
          boolSpeak = (sLine.Substring("VoicePrompts:".Length).Trim = "True")
          SetVoicePromptsOnOff(boolSpeak)
        ElseIf sLine.StartsWith("Tones:") Then
          PlayAudioTones = (sLine.Substring("Tones:".Length).Trim = "True")
        ElseIf sLine.StartsWith("MinMaxHold:") Then
          ' "Min" and "Max" select the matching hold icon; any other value returns to normal with
          ' no icon.
          sValue = sLine.Substring("MinMaxHold:".Length).Trim
          If sValue = "Min" Then
            MinMaxHold = MinMax.Min
            SetMinMaxHoldState(ImageList2.Images("MinOn.png"))
          ElseIf sValue = "Max" Then
            MinMaxHold = MinMax.Max
            SetMinMaxHoldState(ImageList2.Images("MaxOn.png"))
          Else
            MinMaxHold = MinMax.Normal
            SetMinMaxHoldState(Nothing)
          End If
        ElseIf sLine.StartsWith("Squelch:") Then
          boolSquelchData = (sLine.Substring("Squelch:".Length).Trim = "True")
        ElseIf sLine.StartsWith("SquelchLimit:") Then
          SquelchLimit = rVal(sLine.Substring("SquelchLimit:".Length).Trim)
        ElseIf sLine.StartsWith("GrowingBreadCrumbs:") Then
          GrowBreadCrumbs = (sLine.Substring("GrowingBreadCrumbs:".Length).Trim = "True")
        ElseIf sLine.StartsWith("LogWhileStopped:") Then
          boolLogWhileStopped = (sLine.Substring("LogWhileStopped:".Length).Trim = "True")
        ElseIf sLine.StartsWith("Sensitivity:") Then
          ' Clamped to the range 0..5.
          Sensitivity = rlVal(sLine.Substring("Sensitivity:".Length))
          If Sensitivity < 0 Then Sensitivity = 0
          If Sensitivity > 5 Then Sensitivity = 5
        ElseIf sLine.StartsWith("PeakDetectThreshold:") Then
          ' Clamped to the range 0..2.
          PeakDetectThreshold = rlVal(sLine.Substring("PeakDetectThreshold:".Length))
          If PeakDetectThreshold < 0 Then PeakDetectThreshold = 0
          If PeakDetectThreshold > 2 Then PeakDetectThreshold = 2
        ElseIf sLine.StartsWith("SpectrumClearingThreshold:") Then
          ' CInt rounds the parsed value to a whole number before it is stored.
          SpectrumClearingThreshold = CInt(rlVal(sLine.Substring("SpectrumClearingThreshold:".Length)))
        ElseIf sLine.StartsWith("SpectrunClearingSaveImage:") Then
          SpectrunClearingSaveImage = (sLine.Substring("SpectrunClearingSaveImage:".Length).Trim = "True")
        ElseIf sLine.StartsWith("MultipleEmitterThreshold:") Then
          MultiEmitterThreshold = rVal(sLine.Substring("MultipleEmitterThreshold:".Length))
        ElseIf sLine.StartsWith("AutoCentering:") Then
          AutoCentering = (sLine.Substring("AutoCentering:".Length).Trim = "True")
          SetAutoCentering(AutoCentering)
        ElseIf sLine.StartsWith("GPSInDecimal:") Then
          boolGPSinDecimal = (sLine.Substring("GSPInDecimal:".Length).Trim = "True")
        ElseIf sLine.StartsWith("boolShowBaseStationsOnMap:") Then
          boolShowBaseStationsOnMap = (sLine.Substring("boolShowBaseStationsOnMap:".Length).Trim = "True")
        ElseIf sLine.StartsWith("ShowCrossHairs:") Then
          ShowCrossHairs = (sLine.Substring("ShowCrossHairs:".Length).Trim = "True")
        ElseIf sLine.StartsWith("ShowTemperatureGrid:") Then
          ShowTemperatureGrid = (sLine.Substring("ShowTemperatureGrid:".Length).Trim = "True")
        ElseIf sLine.StartsWith("ShowLevelAdjustment:") Then
          ShowLevelAdjustment = (sLine.Substring("ShowLevelAdjustment:".Length).Trim = "True")
        ElseIf sLine.StartsWith("HalfGridWidth:") Then
          HalfGridWidth = rlVal(sLine.Substring("HalfGridWidth:".Length).Trim)
        ElseIf sLine.StartsWith("ShowLineEstimate:") Then
          ShowLineEstimate = (sLine.Substring("ShowLineEstimate:".Length).Trim = "True")
        ElseIf CanTalk2Unit(False) Then
          For ii As Integer = 0 To (UnitParams.Length \ 2) - 1
            ' The first UnitParams prefix that matches sends "command value" as a set command;
            ' Exit For stops any later prefix from sending as well.
            If sLine.StartsWith(UnitParams(ii, 0)) Then
              Console.WriteLine(UnitParams(ii, 1) & " " & sLine.Substring(UnitParams(ii, 0).Length).Trim)
              SendSCPI(UnitParams(ii, 1) & " " & sLine.Substring(UnitParams(ii, 0).Length).Trim, False, 1000, False)
              ToolStripStatusLabel1.Text = "Setting " & UnitParams(ii, 1) & " " & sLine.Substring(UnitParams(ii, 0).Length).Trim
              ' Waits after each set command, so 20 instrument lines add about 3 seconds.
              Pause(0.15)
              Exit For
            End If
          Next
        End If
      Next
    Catch ex As Exception
      ' Any exception stops the remaining lines. The steps after the Try still run.
      Console.WriteLine("5. " & ex.Message)
      MsgBox("Error loading the saved settings! The file may be corrupt.", MsgBoxStyle.Critical, AppName)
    End Try
    REM Now double check the device power detection mode
    SendSCPI(":CONFigure:CHPower", False, 1000, False)
    ' The instrument is put back into channel-power configuration with continuous sweep on,
    ' whether or not the file loaded cleanly.
    SendSCPI(":INITiate:CONTinuous 1", False, 1000, False)
    ToolStripStatusLabel1.Text = "File loaded: " & Filename
    Cursor = Cursors.Default
    Panel1.Enabled = True
    sUSBDevice = sSave
    SetSensitivityIcon()
    ' Every recall clears the operation mode, so a mode active before loading is dropped.
    SetOperationMode(Modes.None)
    SetPowerMode()
    ResizeMainWindow()
    ' The file is added to the recent list even when loading reported an error.
    m_MruList.Add(Filename)
  End Sub

  ''' <summary>
  ''' Recent-list entries reopen through the same path as the recall menu.
  ''' </summary>
  Private Sub m_MruList_OpenFile(ByVal file_name As String) Handles m_MruList.OpenFile
    RecallSettings(file_name)
  End Sub

  ''' <summary>
  ''' Imports base stations into the folder of the loaded map and reloads them. The current view is
  ''' captured first and restored once the new shapefile is loaded.
  ''' </summary>
  Private Sub ImportBaseStationsOpenSourceOnlyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImportBaseStationsOpenSourceOnlyToolStripMenuItem.Click
    Dim sPath() As String = MapFiles.Split(vbTab)
    Dim sDir As String

    ' Splitting an empty MapFiles gives one empty entry, so with no map loaded the handler does
    ' nothing and shows no message.
    If sPath(0).Length > 0 Then
      sDir = Path.GetDirectoryName(sPath(0))
      If IO.Directory.Exists(sDir) Then
        Dim frmImportBS As New frmImportBS
        Dim gCenter As PointD
        Dim gZoom As Double

        With frmImportBS
          ' The import dialog receives the map's current extent as its bounds.
          .MinX = easyGISMap.Extent.X
          .MaxX = easyGISMap.Extent.X + easyGISMap.Extent.Width
          .MinY = easyGISMap.Extent.Y
          .MaxY = easyGISMap.Extent.Y + easyGISMap.Extent.Height
          .Folder = sDir
          ' Centre and zoom are saved before ClearShapeFiles so the same view can be restored
          ' afterwards.
          gCenter = easyGISMap.CentrePoint2D
          gZoom = easyGISMap.ZoomLevel
          MapFiles = ""
          easyGISMap.ClearShapeFiles()
          BS_Shapefile = Nothing
          .ShowDialog()
          ' basestations.shp is loaded from the map folder whatever the dialog result was.
          ProcessShpFile(sDir & "\basestations.shp")
          easyGISMap.SetZoomAndCentre(gZoom, gCenter)
        End With
      Else
        ShowMessage("Cannot import.  There does not appear to be a loaded map file.", MsgBoxStyle.Critical, AppName)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds both submenus each time the menu opens. Each item's text is a full path, which the
  ''' click handlers read back as the path to open.
  ''' </summary>
  Private Sub MapSourceToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MapSourceToolStripMenuItem.DropDownOpening
    RecentlyUsedMapFilesToolStripMenuItem.DropDownItems.Clear()
    Dim sFolder As String() = Directory.GetDirectories(MapFolder)
    If sFolder.Length > 0 Then
      For Each S As String In sFolder
        RecentlyUsedMapFilesToolStripMenuItem.DropDownItems.Add(S, MapSourceToolStripMenuItem.Image, AddressOf OpenOSMFromFolder)
      Next
      RecentlyUsedMapFilesToolStripMenuItem.Enabled = True
    Else
      RecentlyUsedMapFilesToolStripMenuItem.Enabled = False
    End If
    InstalledMapImageFilesToolStripMenuItem.DropDownItems.Clear()
    Dim pFiles() As String = Directory.GetFiles(MapFolder, "*.png")
    Dim jFiles() As String = Directory.GetFiles(MapFolder, "*.jpg")
    ' Appends the JPEG files to the PNG list. With 3 PNG and 2 JPEG files, the array grows to 5
    ' and the JPEGs land at indices 3 and 4.
    If jFiles.Length > 0 Then
      Dim nFiles As Integer
      REM Combine the two lists into one.
      nFiles = pFiles.Length
      ReDim Preserve pFiles(nFiles + jFiles.Length - 1)
      For ii As Integer = 0 To jFiles.Length - 1
        pFiles(nFiles + ii) = jFiles(ii)
      Next
    End If
    ' Sorting by full path mixes PNG and JPEG entries alphabetically.
    Array.Sort(pFiles)
    If pFiles.Length > 0 Then
      For Each S As String In pFiles
        InstalledMapImageFilesToolStripMenuItem.DropDownItems.Add(S, InstalledMapImageFilesToolStripMenuItem.Image, AddressOf OpenImageFile)
      Next
      InstalledMapImageFilesToolStripMenuItem.Enabled = True
    Else
      InstalledMapImageFilesToolStripMenuItem.Enabled = False
    End If
    ' Syncs the menu check mark with the current base-station flag.
    ViewBaseStationsOnMapIfPresentToolStripMenuItem.Checked = boolShowBaseStationsOnMap
  End Sub

  ''' <summary>
  ''' Loads the first .shp file found directly in the chosen folder and switches to the GIS map
  ''' view. A folder with no shapefile changes nothing.
  ''' </summary>
  Private Sub OpenOSMFromFolder(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim sFile() As String = Directory.GetFiles(CType(sender, ToolStripMenuItem).Text, "*.shp", SearchOption.TopDirectoryOnly)

    If sFile.Count > 0 Then
      ProcessShpFile(sFile(0))
      MapSource = MapSources.OpenSource
      wbMap.Visible = False
      Me.MapFileViewer.Visible = False
      Me.easyGISMap.Visible = True
      No_Sleep()
      CalcLocation(True)
    End If
  End Sub

  ''' <summary>
  ''' The existence check covers an image removed after the menu was built. In that case the current
  ''' map source is kept.
  ''' </summary>
  Private Sub OpenImageFile(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim sFile As String = CType(sender, ToolStripMenuItem).Text

    If System.IO.File.Exists(sFile) Then
      ImageMapFile = sFile
      Me.MapFileViewer.Filename = sFile
      MapSource = MapSources.ImageFile
      wbMap.Visible = False
      Me.easyGISMap.Visible = False
      Me.MapFileViewer.Dock = Windows.Forms.DockStyle.Fill
      Me.MapFileViewer.Visible = True
      No_Sleep()
      CalcLocation(True)
    End If
  End Sub

  Private Sub ViewLicensesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLicensesToolStripMenuItem.Click
    Dim frmAbout As New frmAbout

    frmAbout.ShowDialog()
  End Sub

  Private Sub ImportMachineLIcensesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportMachineLIcensesToolStripMenuItem.Click
    Dim frmLoad As New OpenFileDialog

    frmLoad.Title = "Import Rendalor License File"
    frmLoad.Filter = "MIH license files|*.license"
    frmLoad.FilterIndex = 1
    frmLoad.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    If frmLoad.ShowDialog = Windows.Forms.DialogResult.OK Then
      AddLicensesFromFile(frmLoad.FileName)
    End If
  End Sub

  ''' <summary>
  ''' Copies the local license lines to the chosen file, skipping every line that contains "Network"
  ''' anywhere. Lines are joined with newlines and no trailing newline; if nothing is left, an empty
  ''' file is written.
  ''' </summary>
  Private Sub ExportLicensesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportLicensesToolStripMenuItem.Click
    Dim frmSave As New SaveFileDialog

    frmSave.Title = "Export Licenses"
    frmSave.Filter = "MIH license files|*.license"
    frmSave.FilterIndex = 1
    frmSave.FileName = "Rendalor.License"
    frmSave.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    If frmSave.ShowDialog() = Windows.Forms.DialogResult.OK Then
      Dim sFile As String() = ReadLicenseFile()
      Dim sSave As String = ""
      For Each S As String In sFile
        REM Don't save network licenses - users are not allowed to custody those.
        If Not S.Contains("Network") Then
          If sSave.Length > 0 Then sSave &= vbNewLine
          sSave &= S
        End If
      Next
      IO.File.WriteAllText(frmSave.FileName, sSave)
    End If
  End Sub

  ''' <summary>
  ''' Asks the license server for a key covering NetworkLicenseDays. The reply must split on ":"
  ''' into exactly two parts; otherwise no message is shown.
  ''' </summary>
  Private Sub RetrieveNetworkLicenseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetrieveNetworkLicenseToolStripMenuItem.Click
    Dim sMsg As String = ""
    Dim sResp As String
    Dim sType As MsgBoxStyle = MsgBoxStyle.Information
    Dim sPart() As String

    sResp = SendServerRequest("Request Key", NetworkLicenseDays)
    sPart = sResp.Split(":")
    If sPart.Length = 2 Then
      ' A one-character first part is a status code: 1 means no server license, 2 a corrupt
      ' repository, 3 a key already held, 4 no key found, 5 all assigned, 6 a request not
      ' understood. Any other value, such as a letter that Val reads as 0, gives the informational
      ' "not available" message.
      If sPart(0).Length = 1 Then
        If Val(sPart(0)) = 5 Then
          sMsg = "All licenses are currently assigned." & vbNewLine
          sMsg &= "You will not be able to checkout a license until another user returns their license or a license expires."
          sType = MsgBoxStyle.Critical
        ElseIf Val(sPart(0)) = 3 Then
          sMsg = "The license server reports that a key already exists for this computer." & vbNewLine
          sMsg &= "A new key cannot be generated for this PC until the current key is either returned or expires."
          sType = MsgBoxStyle.Critical
        ElseIf Val(sPart(0)) = 1 Then
          sMsg = "The license server does not have a valid license file." & vbNewLine
          sMsg &= "The system administrator will need to Register and Activate a license on the server."
          sType = MsgBoxStyle.Critical
        ElseIf Val(sPart(0)) = 2 Then
          sMsg = "The license server repository is corrupt and cannot distribute any more licenses. Please contact the system administrator."
          sType = MsgBoxStyle.Critical
        ElseIf Val(sPart(0)) = 4 Then
          sMsg = "No key correpsonding to this PC was found on the license server." & vbNewLine
          sMsg &= "No action taken."
          sType = MsgBoxStyle.Critical
        ElseIf Val(sPart(0)) = 6 Then
          sMsg = "The License Server failed to interpret the request." & vbNewLine
          sMsg &= "No action taken."
          sType = MsgBoxStyle.Critical
        Else
          sMsg = "A key is not available from the License Server."
        End If
      ElseIf sPart(0).Length > 1 Then
        REM A key was returned.
        If HasLicenseNumber(sPart(1)) Then
          RemoveNetworkLicenses(True)
          Dim sKeyInfo As KeyInfo = DecodeKey(sPart(0))
          ' The message shows hours divided by 24 to one decimal place, so 60 hours reads "2.5
          ' days (60 hours)".
          Dim nDays As Long = DateDiff(DateInterval.Day, Now(), sKeyInfo.ExpiresDate)
          Dim nHours As Long = DateDiff(DateInterval.Hour, Now(), sKeyInfo.ExpiresDate)
          sMsg = "License request successful." & vbNewLine & vbNewLine
          sMsg &= "Your new key expires at 12:00 AM on " & sKeyInfo.ExpiresDate.ToString("D") & vbNewLine
          sMsg &= "You have " & (nHours / 24).ToString("#0.0") & " days" & " (" & nHours.ToString("#0") & " hours)" & " on this license."
          REM Check to see if the user req'd date exceeds the 
          REM server allowed date.
          If Math.Floor(nDays) + 1 < NetworkLicenseDays Then
            sMsg &= vbNewLine & vbNewLine & "Your requested number of days exceeded that allowed by the server."
          End If
          Dim sFile As String() = ReadLicenseFile()
          ' An empty license file is started with a header line before the network line is added.
          ' Otherwise the array is enlarged and the network line goes in its last slot.
          If sFile.Length = 0 Then
            ReDim sFile(2)
            sFile(0) = "Rendalor MX280007A License Key File - Version 2.0"
            sFile(1) = "Network" & vbTab & "License" & vbTab & sResp
          Else
            ReDim Preserve sFile(sFile.Length + 1)
            sFile(sFile.Length - 1) = "Network" & vbTab & "License" & vbTab & sPart(0)
          End If
          WriteLicenseFile(sFile)
        Else
          sMsg = "The License Server returned an invalid response." & vbNewLine
          sMsg &= vbNewLine & "You will not be able to get a license from that"
          sMsg &= vbNewLine & "server until the requested license time has elapsed."
          sType = MsgBoxStyle.Critical
        End If
      End If
    End If
    ' A message is shown only when one of the branches above set one.
    If sMsg.Length > 1 Then
      ShowMessage(sMsg, sType, AppName)
    End If
  End Sub

  ''' <summary>
  ''' Local network licenses are removed first, then any remaining network key is sent back as
  ''' "Cancel key". On an invalid reply the local license is removed anyway, and the device setting
  ''' is cleared after any return attempt.
  ''' </summary>
  Private Sub ReturnNetworkLicenseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnNetworkLicenseToolStripMenuItem.Click
    Dim sMsg As String = ""
    Dim sLicense As String
    Dim sResp As String
    Dim sReq As String
    Dim sPart() As String

    RemoveNetworkLicenses(True)
    sLicense = GetNetworkLicense()
    If sLicense.Length > 0 Then
      sReq = "Cancel " & sLicense
      sResp = SendServerRequest(sReq, NetworkLicenseDays)
      sPart = sResp.Split(":")
      If sPart.Length = 2 Then
        If HasLicenseNumber(sPart(1)) Then
          ' A one-character first part is a failure code, where 4 means no key for this PC. A
          ' longer first part means the return succeeded.
          If sPart(0).Length = 1 Then
            If Val(sPart(0)) = 4 Then
              sMsg = "No key correpsonding to this PC was found on the license server." & vbNewLine
              sMsg &= "No action taken."
            Else
              sMsg = "Failed to cancel the license key."
            End If
          ElseIf HasLicenseNumber(sPart(1)) Then
            sMsg = "License was successfully returned."
            RemoveNetworkLicenses(False)
          End If
        Else
          sMsg = "Response from server was invalid. " & vbNewLine & "Local license has been removed."
          RemoveNetworkLicenses(False)
        End If
      Else
        sMsg = "Response from server was invalid. " & vbNewLine & "Local license has been removed."
        RemoveNetworkLicenses(False)
      End If
      sUSBDevice = ""
    Else
      sMsg = "You do not have a network license to return." & vbNewLine & "If you had a license, it may have expired."
    End If
    If sMsg.Length > 0 Then
      ShowMessage(sMsg, MsgBoxStyle.Information, AppName)
    End If
  End Sub

End Class
