' Handles the set-up and display menus of the main vision form by copying the form's settings into
' dialogs and writing them back only when a dialog returns OK. Instrument setups are listed from
' GetSavedSetups and recalled with an SCPI memory-load command whose form depends on the current
' platform. The waterfall and spectrogram views are built from the first "|"-separated field of
' each measurement point's TraceData. The color, transparency and map-mode items change shared
' fields such as CircleColor1, CircleColor2 and MapFullColor and then redraw. A timer keeps the
' run and pause buttons' enabled state and colors in step with the connection.
Imports VisionAPI
Imports System.IO
Imports EGIS.ShapeFileLib
Imports EGIS.Controls
Imports ArcViewShapeFileDLL
Imports System.Math
Imports System.Data.OleDb
Imports NationalInstruments.VisaNS
Imports NAudio
Imports System.Speech.Synthesis
Imports System.Net.Mail

Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

#Region " Controls "
#End Region

#Region " Private Variables "

#Region "Set-up menu variables"
#End Region

#Region "Base Station Variables"
#End Region

#Region "Map Colors"

#End Region

#Region "Measurement Point Variables"
#End Region

#End Region

#Region " Button Bar Set Up Menu Items "

    Private Sub SaveInstrumentSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveInstrumentSetupToolStripMenuItem.Click
        Dim FN As String = ""
        SaveInstrumentSetup(FN)
    End Sub

    ''' <summary>
    ''' Each saved setup string must split on commas into exactly three fields, which fill a list
    ''' row; any other shape is skipped. The dialog is shown only when at least one row was added,
    ''' and nothing is sent if the user cancels.
    ''' </summary>
    Private Sub RecallSetupOnSpectrumAnalyzerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecallSetupOnSpectrumAnalyzerToolStripMenuItem.Click
        Dim Dialog As New frmSetupSelect
        Dim FilesFound As Integer = 0
        Dialog.ListView1.Items.Clear()

        For Each Setup As String In GetSavedSetups()
            Dim SetupParameters As String() = Setup.Split(","c)
            If SetupParameters.Length = 3 Then
                Dim Item As ListViewItem
                Item = Dialog.ListView1.Items.Add(SetupParameters(0))
                Item.SubItems.Add(SetupParameters(1))
                Item.SubItems.Add(SetupParameters(2))
                FilesFound = FilesFound + 1
            End If
        Next

        If FilesFound > 0 Then
            If Dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Filename As String = Dialog.Filename
                ' The two platforms need different SCPI load syntax. For Pepsi the command uses
                ' register 1 and appends ".stp" to the name. For Raptor it uses register 0, a
                ' leading "/" and the "Internal" location. On any other platform no command is
                ' sent.
                If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
                    SendSCPI(":MMEMory:LOAD:STATe 1,""" & Filename & ".stp""", False, 2000, False)
                ElseIf Sam.CurrentPlatform = Sam.SupportedPlatforms.Raptor Then
                    SendSCPI(":MMEMory:LOAD:STATe 0,""/" & Filename & """,""Internal""", False, 2000, False)
                End If
            End If
        Else
            Sam.ShowMessage("No setup files were found on the connected instrument.", MsgBoxStyle.Information, Sam.AppName)
        End If
        Dialog.Dispose()
    End Sub

    Private Sub SetupWizardToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupWizardToolStripMenuItem1.Click
        Dim frmWizard As New frmSetupWizard
        frmWizard.Width = 600
        frmWizard.Height = 480
        ' Centers the wizard over the main form using integer division. For example, a 1000-wide
        ' form at Left 100 puts the 600-wide wizard at 100 + 200 = 300.
        frmWizard.Left = Me.Left + (Me.Width - frmWizard.Width) \ 2
        frmWizard.Top = Me.Top + (Me.Height - frmWizard.Height) \ 2

        frmWizard.radioSingleEmitter.Checked = (OperationMode = Modes.SingleEmitter)
        frmWizard.radioMultipleEmitter.Checked = (OperationMode = Modes.MultipleEmitter)
        frmWizard.radioSpectrumClearing.Checked = (OperationMode = Modes.SpectrumClearing)
        ' NumericUpDown.Value throws if it is set outside Minimum..Maximum, so the stored
        ' thresholds are clamped into the control's range before being shown.
        frmWizard.updnMultipleEmitterThreshold.Value = Min(Max(CInt(MultiEmitterThreshold), frmWizard.updnMultipleEmitterThreshold.Minimum), frmWizard.updnMultipleEmitterThreshold.Maximum)
        frmWizard.updnSpectrumClearingThreshold.Value = Min(Max(CInt(SpectrumClearingThreshold), frmWizard.updnSpectrumClearingThreshold.Minimum), frmWizard.updnSpectrumClearingThreshold.Maximum)

        frmWizard.TrackBar1.Value = Min(Max(Sensitivity, 0), frmWizard.TrackBar1.Maximum)
        frmWizard.TrackBar2.Value = Min(Max(PeakDetectThreshold, 0), frmWizard.TrackBar2.Maximum)
        frmWizard.radioTraceNormal.Checked = (MinMaxHold = MinMax.Normal)
        frmWizard.radioTraceMinHold.Checked = (MinMaxHold = MinMax.Min)
        frmWizard.radioTraceMaxHold.Checked = (MinMaxHold = MinMax.Max)
        frmWizard.tbMinMaxPeriod.Value = MinMaxHoldTime
        frmWizard.lblMinMaxTime.Text = String.Format("{0} s", MinMaxHoldTime)
        frmWizard.chkSquelch.Checked = boolSquelchData
        frmWizard.updnSquelchThreshold.Value = Min(Max(CDec(SquelchLimit), frmWizard.updnSquelchThreshold.Minimum), frmWizard.updnSquelchThreshold.Maximum)

        ' Only an exact 4000 counts as the large grid, and any other value shows as normal. On OK
        ' the field is rewritten as either 4000 or 2000.
        If HalfGridWidth = 4000 Then
            frmWizard.radioGridLarge.Checked = True
        Else
            frmWizard.radioGridNormal.Checked = True
        End If

        Sam.ButtonSize = Max(Min(Sam.ButtonSize, 128), 32)
        frmWizard.SetButtonSize(5 - Sam.ButtonSize \ 32)

        ' Clamping to 9..16 does not ensure that a radio button matches. A stored size of 13 or 15
        ' leaves all six font options unchecked.
        Sam.MenuFontSize = Max(Min(Sam.MenuFontSize, 16), 9)
        frmWizard.radioFont9.Checked = (Sam.MenuFontSize = 9)
        frmWizard.radioFont10.Checked = (Sam.MenuFontSize = 10)
        frmWizard.radioFont11.Checked = (Sam.MenuFontSize = 11)
        frmWizard.radioFont12.Checked = (Sam.MenuFontSize = 12)
        frmWizard.radioFont14.Checked = (Sam.MenuFontSize = 14)
        frmWizard.radioFont16.Checked = (Sam.MenuFontSize = 16)

        frmWizard.chkGrowingBreadcrumbs.Checked = GrowBreadCrumbs
        frmWizard.chkCrossHairs.Checked = ShowCrossHairs
        frmWizard.radioHeatMap.Checked = ShowTemperatureGrid
        frmWizard.radioEstimationCircle.Checked = Not ShowTemperatureGrid
        frmWizard.chkLogWhenStopped.Checked = boolLogWhileStopped
        frmWizard.chkVoicePrompts.Checked = boolSpeak
        frmWizard.chkAudioTones.Checked = PlayAudioTones

        frmWizard.txtIPAddress.Text = ConnectionIP

        ' Only the current connection type can be chosen in the wizard, because the radio button
        ' for the other type is disabled.
        If ConnectionMode = ConnectionTypes.USB Then
            frmWizard.radioEthernet.Enabled = False
        Else
            frmWizard.radioUSB.Enabled = False
        End If

        ' All settings below are applied only on OK. If the dialog is cancelled, every field keeps
        ' its earlier value.
        If frmWizard.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If frmWizard.radioSingleEmitter.Checked Then
                Call SetOperationMode(Modes.SingleEmitter)
            ElseIf frmWizard.radioMultipleEmitter.Checked Then
                Call SetOperationMode(Modes.MultipleEmitter)
                MultiEmitterThreshold = rsVal(frmWizard.updnMultipleEmitterThreshold.Text, 0.0!)
            ElseIf frmWizard.radioSpectrumClearing.Checked Then
                SpectrumClearingThreshold = rsVal(frmWizard.updnSpectrumClearingThreshold.Text, 0.0!)
                Call SetOperationMode(Modes.SpectrumClearing)
                SpectrunClearingSaveImage = frmWizard.chkSpectrumClearingSaveImages.Checked
            End If

            ' SetSensitivityIcon and SmoothData run after both slider values are stored, so they
            ' work with the new sensitivity and peak threshold.
            Sensitivity = frmWizard.TrackBar1.Value
            PeakDetectThreshold = frmWizard.TrackBar2.Value
            SetSensitivityIcon()
            SmoothData()

            ' The hold period is read back only for min or max hold. Normal mode keeps the old
            ' MinMaxHoldTime and passes Nothing as the status image.
            If frmWizard.radioTraceNormal.Checked Then
                MinMaxHold = MinMax.Normal
                SetMinMaxHoldState(Nothing)
            ElseIf frmWizard.radioTraceMinHold.Checked Then
                MinMaxHold = MinMax.Min
                MinMaxHoldTime = frmWizard.tbMinMaxPeriod.Value
                SetMinMaxHoldState(ImageList2.Images("MinOn.png"))
            ElseIf frmWizard.radioTraceMaxHold.Checked Then
                MinMaxHold = MinMax.Max
                MinMaxHoldTime = frmWizard.tbMinMaxPeriod.Value
                SetMinMaxHoldState(ImageList2.Images("MaxOn.png"))
            End If

            boolSquelchData = frmWizard.chkSquelch.Checked
            SquelchLimit = frmWizard.updnSquelchThreshold.Value

            If frmWizard.radioGridLarge.Checked Then
                HalfGridWidth = 4000
            Else
                HalfGridWidth = 2000
            End If

            ' Max(...,1) keeps the factor at 4 or below, so the button size stays at 128 or less.
            ' For example, slider value 2 gives 32 * 3 = 96.
            SetButtonSize(32 * (5 - Max(frmWizard.tbButtonSize.Value, 1)))
            If frmWizard.radioFont9.Checked Then
                Sam.MenuFontSize = 9
            ElseIf frmWizard.radioFont10.Checked Then
                Sam.MenuFontSize = 10
            ElseIf frmWizard.radioFont11.Checked Then
                Sam.MenuFontSize = 11
            ElseIf frmWizard.radioFont12.Checked Then
                Sam.MenuFontSize = 12
            ElseIf frmWizard.radioFont14.Checked Then
                Sam.MenuFontSize = 14
            ElseIf frmWizard.radioFont16.Checked Then
                Sam.MenuFontSize = 16
            End If
            SetFontSize()

            GrowBreadCrumbs = frmWizard.chkGrowingBreadcrumbs.Checked
            ShowCrossHairs = frmWizard.chkCrossHairs.Checked
            If frmWizard.radioHeatMap.Checked Then
                ShowTemperatureGrid = True
            Else
                ShowTemperatureGrid = False
            End If

            boolLogWhileStopped = frmWizard.chkLogWhenStopped.Checked
            SetVoicePromptsOnOff(frmWizard.chkVoicePrompts.Checked)
            SetAudioTones(frmWizard.chkAudioTones.Checked)

            ConnectionIP = frmWizard.txtIPAddress.Text
            ' Runs after every wizard setting has been stored, so the location is recalculated
            ' with the new values.
            Call CalcLocation(True)
        End If
        frmWizard.Dispose()
    End Sub

#End Region

#Region " QuickMenu Sub "
    Private Sub DecimalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecimalToolStripMenuItem.Click
        boolGPSinDecimal = True
        ' -1 in either coordinate means there is no GPS position yet. Mobile coordinates are held
        ' in radians and converted here. For example, 0.5 rad becomes 28.647890. The map center is
        ' already in degrees.
        If MobileLatitude <> -1 And MobileLongitude <> -1 Then
            lblGPSLocation.Text = (MobileLatitude * 180 / PI).ToString("F6") & "; " & (MobileLongitude * 180 / PI).ToString("F6")
        End If
        lblMapCenter.Text = MapLatitiude.ToString("F6") & "; " & MapLongitude.ToString("F6")
    End Sub

    Private Sub DegreesMinutesSecondsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DegreesMinutesSecondsToolStripMenuItem.Click
        boolGPSinDecimal = False
        If MobileLatitude <> -1 And MobileLongitude <> -1 Then
            ' The degrees-minutes-seconds text for the GPS position is kept in the label's Tag, so
            ' switching back only restores that cached string.
            lblGPSLocation.Text = CStr(lblGPSLocation.Tag)
        End If
        lblMapCenter.Text = DegreesMinutesSecondsFromDecimal(MapLatitiude, 2, False) & "; " & DegreesMinutesSecondsFromDecimal(MapLongitude, 1, False)
    End Sub

    Private Sub GPSCoordinateFormatToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles GPSCoordinateFormatToolStripMenuItem.DropDownOpening
        DecimalToolStripMenuItem.Checked = boolGPSinDecimal
        DegreesMinutesSecondsToolStripMenuItem.Checked = Not boolGPSinDecimal
    End Sub

    Private Sub WaterfallChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaterfallChartToolStripMenuItem.Click
        ' The array is sized for every measurement point and then trimmed with ReDim Preserve to
        ' the number of points that actually have trace data. Only the first "|"-separated field
        ' of each trace is used.
        Dim TraceArray(MeasPoints.Count - 1) As String
        Dim TracesFound As Integer = 0
        For Each MP As MeasurementPoint In MeasPoints
            If Not IsNothing(MP.TraceData) Then
                If MP.TraceData.Length > 0 Then
                    TraceArray(TracesFound) = MP.TraceData.Split("|"c)(0)
                    TracesFound = TracesFound + 1
                End If
            End If
        Next

        If TracesFound >= 1 Then
            ReDim Preserve TraceArray(TracesFound - 1)
            ' The minimum and maximum widths are both the window border plus a client width of
            ' 551, so the user can resize only the height. The maximum height is the working area
            ' of the screen that contains the given point.
            FrmSpectrogram.MinimumSize = New Size(FrmSpectrogram.Width - FrmSpectrogram.ClientSize.Width + 551, 200)
            FrmSpectrogram.MaximumSize = New Size(FrmSpectrogram.Width - FrmSpectrogram.ClientSize.Width + 551, Screen.GetWorkingArea(Me.AutoScrollPosition).Height)
            FrmSpectrogram.pctrSpectrogram.BackgroundImageLayout = ImageLayout.Stretch
            FrmSpectrogram.pctrSpectrogram.BackgroundImage = CreateChannelSpectrogram(TraceArray)
            FrmSpectrogram.pctrSpectrogram.Top = 0
            FrmSpectrogram.pctrSpectrogram.Left = 0
            FrmSpectrogram.pctrSpectrogram.Width = FrmSpectrogram.pnlSpectrogram.ClientSize.Width
            ' The picture is one pixel tall per trace, and the stretched background image maps
            ' each trace to one row.
            FrmSpectrogram.pctrSpectrogram.Height = TracesFound
            FrmSpectrogram.pctrSpectrogram.Visible = True
            FrmSpectrogram.pctrSpectrogram.Dock = DockStyle.None

            Dim CenterFreq As Double
            Dim Span As Double
            If GetTraceCenterFreqSpan(CenterFreq, Span) Then
                Dim Txt As String = ""
                ' Picks the unit by magnitude. For example, a center of 2400000000 shows as
                ' "2.400000 GHz". Span uses three decimals instead, so 20000000 shows as "20.000
                ' MHz".
                If CenterFreq < 1000 Then
                    Txt = CenterFreq.ToString("F0") & " Hz"
                ElseIf CenterFreq < 1000000.0 Then
                    Txt = (CenterFreq / 1000).ToString("F3") & " kHz"
                ElseIf CenterFreq < 1000000000.0 Then
                    Txt = (CenterFreq / 1000000.0).ToString("F6") & " MHz"
                Else
                    Txt = (CenterFreq / 1000000000.0).ToString("F6") & " GHz"
                End If
                FrmSpectrogram.lblCenterFreq.Text = "Center Freq: " & Txt

                If Span < 1000 Then
                    Txt = Span.ToString("F0") & " Hz"
                ElseIf Span < 1000000.0 Then
                    Txt = (Span / 1000).ToString("F3") & " kHz"
                ElseIf Span < 1000000000.0 Then
                    Txt = (Span / 1000000.0).ToString("F3") & " MHz"
                Else
                    Txt = (Span / 1000000000.0).ToString("F3") & " GHz"
                End If
                FrmSpectrogram.lblSpan.Text = "Span: " & Txt
                ' The span label is right-aligned with a 10-pixel margin, and the center label is
                ' centered in Panel1. This must happen after the text is set so that the label
                ' widths are current.
                FrmSpectrogram.lblSpan.Left = FrmSpectrogram.Panel1.Width - FrmSpectrogram.lblSpan.Width - 10
                FrmSpectrogram.lblCenterFreq.Left = (FrmSpectrogram.Panel1.Width - FrmSpectrogram.lblCenterFreq.Width) \ 2
                FrmSpectrogram.lblCenterFreq.Visible = True
                FrmSpectrogram.lblSpan.Visible = True
            Else
                FrmSpectrogram.lblCenterFreq.Visible = False
                FrmSpectrogram.lblSpan.Visible = False
            End If

            FrmSpectrogram.pctArrow.Visible = True
            FrmSpectrogram.pctArrow.Left = 0
            ' The picture's Top was set to 0 above, so this reduces to PointCounter -
            ' PointSelector - half the arrow height. For example, 100, 40 and a 16-pixel arrow
            ' give 52, centering the arrow on the selected point's row.
            FrmSpectrogram.pctArrow.Top = PointCounter - (PointSelector - FrmSpectrogram.pctrSpectrogram.Top) - FrmSpectrogram.pctArrow.Height \ 2

            FrmSpectrogram.WindowState = FormWindowState.Normal
            FrmSpectrogram.Show()
            FrmSpectrogram.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds only the spectrogram image from the current traces and resizes the picture to the
    ''' image height. It leaves the window size, labels and arrow as they were.
    ''' </summary>
    Private Sub UpdateSpectrogram()
        If MeasPoints.Count > 0 Then
            Dim TraceArray(MeasPoints.Count - 1) As String
            Dim TracesFound As Integer = 0
            For Each MP As MeasurementPoint In MeasPoints
                If Not IsNothing(MP.TraceData) Then
                    If MP.TraceData.Length > 0 Then
                        TraceArray(TracesFound) = MP.TraceData.Split("|"c)(0)
                        TracesFound = TracesFound + 1
                    End If
                End If
            Next

            If TracesFound >= 1 Then
                ReDim Preserve TraceArray(TracesFound - 1)
                FrmSpectrogram.pctrSpectrogram.Top = 0
                FrmSpectrogram.pctrSpectrogram.Left = 0
                FrmSpectrogram.pctrSpectrogram.BackgroundImage = CreateChannelSpectrogram(TraceArray)
                FrmSpectrogram.pctrSpectrogram.Height = FrmSpectrogram.pctrSpectrogram.BackgroundImage.Height
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counting stops once a sixth trace is found, because the waterfall item is enabled only when
    ''' more than five points carry trace data.
    ''' </summary>
    Private Sub CopyContextMenuStrip_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CopyContextMenuStrip.Opening
        Dim TracesFound As Integer = 0
        For Each MP As MeasurementPoint In MeasPoints
            If Not IsNothing(MP.TraceData) Then
                If MP.TraceData.Length > 0 Then
                    TracesFound = TracesFound + 1
                    If TracesFound > 5 Then Exit For
                End If
            End If
        Next
        WaterfallChartToolStripMenuItem.Enabled = (TracesFound > 5)
    End Sub

    Private Sub ColorModeToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorModeToolStripMenuItem.DropDownOpening
        RedGreenToolStripMenuItem.Checked = (ColorMode = CircleColors.RedGreen)
        BlueYellowToolStripMenuItem.Checked = (ColorMode = CircleColors.BlueYellow)
        WhiteBlackToolStripMenuItem.Checked = (ColorMode = CircleColors.WhiteBlack)
        ' The Transparency item is shown checked when CircleTransparency is False, which is the
        ' state that uses the more opaque alpha of 155.
        TransparencyToolStripMenuItem.Checked = Not CircleTransparency
    End Sub

    Private Sub RedGreenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedGreenToolStripMenuItem.Click
        ' Alpha is 55 while transparency is on and 155 while it is off. The same rule is repeated
        ' in each color handler and in the transparency toggle.
        Dim AlphaVal As Short = 55
        If Not CircleTransparency Then AlphaVal = 155
        ColorMode = CircleColors.RedGreen
        CircleColor1 = Color.FromArgb(AlphaVal, 55, 255, 55)
        CircleColor2 = Color.FromArgb(AlphaVal, 255, 0, 0)
        SetDrawWindow()
    End Sub

    Private Sub BlueYellowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlueYellowToolStripMenuItem.Click
        Dim AlphaVal As Short = 55
        If Not CircleTransparency Then AlphaVal = 155
        ColorMode = CircleColors.BlueYellow
        CircleColor1 = Color.FromArgb(AlphaVal, 0, 115, 255)
        CircleColor2 = Color.FromArgb(AlphaVal, 255, 255, 55)
        SetDrawWindow()
    End Sub

    Private Sub WhiteBlackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WhiteBlackToolStripMenuItem.Click
        Dim AlphaVal As Short = 55
        If Not CircleTransparency Then AlphaVal = 155
        ColorMode = CircleColors.WhiteBlack
        CircleColor1 = Color.FromArgb(AlphaVal, 5, 5, 5)
        CircleColor2 = Color.FromArgb(AlphaVal, 255, 255, 255)
        SetDrawWindow()
    End Sub

    Private Sub TransparencyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransparencyToolStripMenuItem.Click
        CircleTransparency = Not CircleTransparency
        Dim AlphaVal As Short = 55
        If Not CircleTransparency Then AlphaVal = 155
        ' Reapplies only the alpha and keeps the RGB of whichever color scheme is active, so
        ' toggling does not reset the chosen colors.
        CircleColor1 = Color.FromArgb(AlphaVal, CircleColor1.R, CircleColor1.G, CircleColor1.B)
        CircleColor2 = Color.FromArgb(AlphaVal, CircleColor2.R, CircleColor2.G, CircleColor2.B)
        SetDrawWindow()
    End Sub

    ''' <summary>
    ''' MapFullColor is set before the page is rebuilt. The browser is cleared to a blank page and
    ''' paused before the new HTML is loaded, and navigation is locked again afterward.
    ''' </summary>
    Private Sub FullColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FullColorToolStripMenuItem.Click
        MapFullColor = True
        wbMap.AllowNavigation = True
        wbMap.Navigate("About:Blank")
        Call Pause(1.0!)

        ' The page text defaults to the Google map and is replaced by the Baidu page only when
        ' that source is selected.
        Dim s As String = GetGoogleMap()
        If MapSource = MapSources.Baidu Then
            s = GetBaiduMap()
        End If
        ' ObjectForScripting exposes this form to scripts in the page. Removing the handler before
        ' adding it keeps exactly one DocumentCompleted subscription, however many times the map
        ' is reloaded.
        wbMap.ObjectForScripting = Me
        RemoveHandler wbMap.DocumentCompleted, AddressOf Me.browser_DocumentCompleted
        AddHandler wbMap.DocumentCompleted, AddressOf Me.browser_DocumentCompleted
        wbMap.DocumentText = s

        Call Pause(1.0!)
        wbMap.AllowNavigation = False
    End Sub

    Private Sub ReducedColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReducedColorToolStripMenuItem.Click
        ' Same reload sequence as full color, with MapFullColor set to False first.
        MapFullColor = False
        wbMap.AllowNavigation = True
        wbMap.Navigate("About:Blank")
        Call Pause(1.0!)

        Dim s As String = GetGoogleMap()
        If MapSource = MapSources.Baidu Then
            s = GetBaiduMap()
        End If
        wbMap.ObjectForScripting = Me
        RemoveHandler wbMap.DocumentCompleted, AddressOf Me.browser_DocumentCompleted
        AddHandler wbMap.DocumentCompleted, AddressOf Me.browser_DocumentCompleted
        wbMap.DocumentText = s

        Call Pause(1.0!)
        wbMap.AllowNavigation = False
    End Sub

    Private Sub TimerCheck4Unit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheck4Unit.Tick
        ' Ethernet connections always allow a survey. USB connections need a registered unit. The
        ' pause button follows the run button's enabled state.
        If ConnectionMode = ConnectionTypes.Ethernet Then
            bttnRunSurvey.Enabled = True
        Else
            bttnRunSurvey.Enabled = USBDeviceList.IsUnitRegistered()
        End If
        bttnPause.Enabled = bttnRunSurvey.Enabled

        ' When a unit is usable and connected, only the run button for the current mode turns
        ' green: survey in SurveyDriving mode, otherwise search. When it is usable but not
        ' connected, all three buttons are white. When it is unusable, all three are grey.
        If bttnRunSurvey.Enabled AndAlso Connected Then
            If OperationMode = Modes.SurveyDriving Then
                bttnRunSurvey.BackColor = Color.LightGreen
            Else
                bttnRunSearch.BackColor = Color.LightGreen
            End If
            bttnPause.BackColor = Color.White
        ElseIf bttnRunSurvey.Enabled Then
            bttnRunSurvey.BackColor = Color.White
            bttnRunSearch.BackColor = Color.White
            bttnPause.BackColor = Color.White
        Else
            bttnRunSurvey.BackColor = Color.LightGray
            bttnRunSearch.BackColor = Color.LightGray
            bttnPause.BackColor = Color.LightGray
        End If
    End Sub

    Private Sub ConnectionModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectionModeToolStripMenuItem.Click
        Dim settings As New frmConnectionSetup
        settings.txtIPAddress.Text = ConnectionIP
        If settings.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ConnectionIP = settings.txtIPAddress.Text
            ' On platforms other than Raptor, any nonzero PowerMode is switched to channel power
            ' after the connection settings change.
            If CurrentPlatform <> SupportedPlatforms.Raptor Then
                If PowerMode <> 0 Then
                    SetPowerDetectionMode(PowerModes.ChannelPower)
                End If
            End If
        End If
        settings.Dispose()
    End Sub

    Private Sub ViewBaseStationsOnMapIfPresentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewBaseStationsOnMapIfPresentToolStripMenuItem.Click
        boolShowBaseStationsOnMap = Not boolShowBaseStationsOnMap
        ViewBaseStationsOnMapIfPresentToolStripMenuItem.Checked = boolShowBaseStationsOnMap

        ' Only the first tab-separated map file is reprocessed, and only if it exists on disk, so
        ' the base station layer is redrawn with the new visibility.
        Dim FirstMapFile As String = MapFiles.Split(vbTab)(0)
        If IO.File.Exists(FirstMapFile) Then ProcessShpFile(FirstMapFile)
    End Sub

    Private Sub BaseStationIconsToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseStationIconsToolStripMenuItem.DropDownOpening
        ' The check marks compare against the item text that the click handler stores. So the
        ' IndianRed and SteelBlue items must keep the texts "Red" and "Blue" for their marks to
        ' appear.
        AquamarineToolStripMenuItem.Checked = strBSColor = "Aquamarine"
        GreenToolStripMenuItem.Checked = strBSColor = "Green"
        OrangeToolStripMenuItem.Checked = strBSColor = "Orange"
        IndianRedToolStripMenuItem.Checked = strBSColor = "Red"
        SteelBlueToolStripMenuItem.Checked = strBSColor = "Blue"
        TanToolStripMenuItem.Checked = strBSColor = "Tan"
        YellowToolStripMenuItem.Checked = strBSColor = "Yellow"
    End Sub


    ''' <summary>
    ''' Shared by all seven color items. The color comes from the clicked item's BackColor and the
    ''' name from its Text.
    ''' </summary>
    Private Sub GreenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AquamarineToolStripMenuItem.Click, GreenToolStripMenuItem.Click, OrangeToolStripMenuItem.Click, IndianRedToolStripMenuItem.Click, SteelBlueToolStripMenuItem.Click, TanToolStripMenuItem.Click, YellowToolStripMenuItem.Click
        Dim mnuBSColor As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        clrBSColor = mnuBSColor.BackColor
        strBSColor = mnuBSColor.Text
        ' The view's centre and zoom are saved before LoadOSMMaps reloads the maps with the new
        ' icon color, and restored afterward so the view does not jump.
        Dim pnt As PointD = easyGISMap.CentrePoint2D
        Dim zoom As Double = easyGISMap.ZoomLevel
        LoadOSMMaps(MapFiles)
        easyGISMap.SetZoomAndCentre(zoom, pnt)
    End Sub

#End Region

End Class
