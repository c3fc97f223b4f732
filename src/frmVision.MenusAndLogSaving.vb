' Keeps the main form's menus and toolbar in step with its state fields, and turns menu and button
' clicks into changes of that state, map zoom and redraws. Menu DropDownOpening handlers read
' flags such as sensitivity, map source, grid width and operation mode each time a menu opens, so
' check marks and images come from current values rather than being tracked separately. A group of
' helpers queries and sets instrument state through Sam.SendSCPI, branching on
' Sam.CurrentPlatform. The rest imports license files, opens or replays log files, and writes the
' measurement points to a tab-separated log with optional trace image and trace data lines.
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.ComponentModel

Imports EGIS.Controls
Imports EGIS.ShapeFileLib
Imports System.Drawing.Drawing2D
Imports System.Speech.Synthesis
Imports System.Speech
Imports System.Speech.Recognition

Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

#Region " Set Values for toolbars/menus "
    ''' <summary>
    ''' Runs every time the Settings menu opens, so check marks, enabled states and captions are
    ''' recomputed from the current fields instead of being kept in sync wherever those fields
    ''' change.
    ''' </summary>
    Friend Sub SettingsToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.DropDownOpening
        AudioPromptsToolStripMenuItem.Checked = boolSpeak
        AudioTonesToolStripMenuItem.Checked = PlayAudioTones
        LogDataWhileStopedToolStripMenuItem.Checked = boolLogWhileStopped
        ' Base station import is offered only while the open-source map is the active source.
        ImportBaseStationsOpenSourceOnlyToolStripMenuItem.Enabled = MapSource = MapSources.OpenSource

        ' The caption is rebuilt from the Tag, which holds the base text, so repeated openings
        ' never stack suffixes; a limit of -90 would read as the Tag text followed by " (-90.0
        ' dBm)".
        If boolSquelchData = True Then
            SquelchLimitOffToolStripMenuItem.Text = SquelchLimitOffToolStripMenuItem.Tag.ToString & " (" & SquelchLimit.ToString("#0.0") & " dBm)"
        Else
            SquelchLimitOffToolStripMenuItem.Text = SquelchLimitOffToolStripMenuItem.Tag.ToString & " (Off)"
        End If
        ' Exactly one of the three hold items is checked, matching MinMaxHold.
        NoneToolStripMenuItem.Checked = MinMaxHold = MinMax.Normal
        MinHoldToolStripMenuItem.Checked = MinMaxHold = MinMax.Min
        MaxHoldToolStripMenuItem.Checked = MinMaxHold = MinMax.Max

        ' The submenu shows the icon of the active map source; an ImageFile source matches no
        ' branch and keeps whatever image was set before.
        If MapSource = MapSources.Google Then
            MapSourceToolStripMenuItem.Image = GoogleMapsInternetConnectionRequiredToolStripMenuItem.Image
        ElseIf MapSource = MapSources.Baidu Then
            MapSourceToolStripMenuItem.Image = BaiduMapsToolStripMenuItem.Image

        ElseIf MapSource = MapSources.OpenSource Then
            MapSourceToolStripMenuItem.Image = OpenSourceMapsUserProvidedToolStripMenuItem.Image
        End If

        ' Sensitivity 1 to 5 picks the matching area-type icon; 0 or any other value clears the
        ' image.
        If Sensitivity = 1 Then
            SensitiityToolStripMenuItem.Image = RuralToolStripMenuItem.Image

        ElseIf Sensitivity = 2 Then
            SensitiityToolStripMenuItem.Image = SemiruralToolStripMenuItem.Image
        ElseIf Sensitivity = 3 Then
            SensitiityToolStripMenuItem.Image = SuburbanToolStripMenuItem.Image
        ElseIf Sensitivity = 4 Then
            SensitiityToolStripMenuItem.Image = SemiurbanToolStripMenuItem.Image
        ElseIf Sensitivity = 5 Then
            SensitiityToolStripMenuItem.Image = UrbanToolStripMenuItem.Image
        Else
            SensitiityToolStripMenuItem.Image = Nothing
        End If

        ' The caption is reset before the folder suffix may be appended below, so a suffix from an
        ' earlier opening does not carry over.
        ShowCurrentOSMMapToolStripMenuItem.Text = "Show Current OSM Map"
        ' Enabled only when shape files are loaded and a source other than the open-source map is
        ' active.
        If easyGISMap.ShapeFileCount > 0 And Not (MapSource = MapSources.OpenSource) Then
            ShowCurrentOSMMapToolStripMenuItem.Enabled = True
        Else
            ShowCurrentOSMMapToolStripMenuItem.Enabled = False
        End If
        ' MapFiles holds tab-separated paths and only the first is used; its parent folder name
        ' becomes the caption suffix, e.g. "C:\Maps\Ohio\roads.shp" splits into
        ' {"C:","Maps","Ohio","roads.shp"} and the item reads "Show Current OSM Map (Ohio)".
        If easyGISMap.ShapeFileCount > 0 AndAlso MapFiles.Length > 0 Then
            Dim osmFile As String = MapFiles.Split(vbTab)(0)
            If osmFile.Length > 0 AndAlso IO.Directory.Exists(IO.Path.GetDirectoryName(osmFile)) Then
                Dim ary() As String = osmFile.Split("\"c)
                If ary.Length > 1 Then
                    ShowCurrentOSMMapToolStripMenuItem.Text &= " (" & ary(ary.Length - 2) & ")"
                    ShowCurrentOSMMapToolStripMenuItem.Enabled = Not (MapSource = MapSources.OpenSource)
                End If
            End If
        End If

        ' Snaps HalfGridWidth itself, not just the menu, to one of four fixed values so exactly
        ' one grid size item is checked: below 3000 becomes 2000, below 6000 becomes 4000, below
        ' 12000 becomes 8000, anything else 16000; e.g. 5000 becomes 4000.
        If HalfGridWidth < 3000 Then
            HalfGridWidth = 2000
        ElseIf HalfGridWidth < 6000 Then
            HalfGridWidth = 4000
        ElseIf HalfGridWidth < 12000 Then
            HalfGridWidth = 8000
        Else
            HalfGridWidth = 16000
        End If
        KilometersToolStripMenuItem4.Checked = HalfGridWidth = 2000
        KilometersToolStripMenuItem8.Checked = HalfGridWidth = 4000
        KilometersToolStripMenuItem16.Checked = HalfGridWidth = 8000
        KilometersToolStripMenuItem32.Checked = HalfGridWidth = 16000

        ' The power detection mode choice is shown only on the Raptor platform.
        PowerDetectionModeToolStripMenuItem.Visible = Sam.CurrentPlatform = Sam.SupportedPlatforms.Raptor
    End Sub

#End Region

#Region " Set VIEW menu items "
    ''' <summary>
    ''' Refreshes View menu states from the current fields each time the menu opens; a ButtonSize
    ''' other than 32, 64, 96 or 128 leaves all four size items unchecked.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.DropDownOpening
        X32ToolStripMenuItem.Checked = Sam.ButtonSize = 32
        X64ToolStripMenuItem.Checked = Sam.ButtonSize = 64
        X96ToolStripMenuItem.Checked = Sam.ButtonSize = 96
        X128ToolStripMenuItem.Checked = Sam.ButtonSize = 128
        GrowingBreadcrumbsToolStripMenuItem.Checked = GrowBreadCrumbs
        ' Both display items follow the single ShowTemperatureGrid flag, so exactly one of them is
        ' checked.
        TemperaturePlotToolStripMenuItem.Checked = ShowTemperatureGrid
        EstimationCircleToolStripMenuItem.Checked = Not ShowTemperatureGrid
        ShowCrossHairsToolStripMenuItem.Checked = ShowCrossHairs
        AllowLevelAdjustmentToolStripMenuItem.Checked = ShowLevelAdjustment
        ' Level adjustment is offered only in single emitter mode.
        AllowLevelAdjustmentToolStripMenuItem.Enabled = OperationMode = Modes.SingleEmitter
        ShowLineEstimateToolStripMenuItem.Checked = ShowLineEstimate

        ' Survey driving disables both estimate display choices, and clearing is offered only
        ' while an estimation mode is active.
        EstimationCircleToolStripMenuItem.Enabled = Not (OperationMode = Modes.SurveyDriving)
        TemperaturePlotToolStripMenuItem.Enabled = Not (OperationMode = Modes.SurveyDriving)
        ClearLocationEstimateToolStripMenuItem.Enabled = Not (Estimate.EstimationMode = Estimation.Modes.None)

    End Sub
    ''' <summary>
    ''' Toggles the flag and redraws at once through SetDrawWindow.
    ''' </summary>
    Friend Sub GrowingBreadcrumbsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrowingBreadcrumbsToolStripMenuItem.Click
        GrowBreadCrumbs = Not GrowBreadCrumbs
        SetDrawWindow()
    End Sub
    Friend Sub AudioTonesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AudioTonesToolStripMenuItem.Click
        ' Passes the inverted flag to SetAudioTones rather than flipping PlayAudioTones directly,
        ' leaving that method to apply the new setting.
        SetAudioTones(Not PlayAudioTones)
    End Sub
#End Region

#Region " MAP ZOOM "
    ''' <summary>
    ''' Zooms in, then calls GetMapBounds after a half-second Pause so it reads the extent after
    ''' zoom and recentring; the two web map sources then recompute positions with
    ''' CalcLocation(True), while other sources only redraw. Focus goes back to TextBox1 afterwards.
    ''' </summary>
    Friend Sub bttnPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnPlus.Click
        ZoomInMap()
        Pause(0.5)
        GetMapBounds()
        If MapSource = MapSources.Google OrElse MapSource = MapSources.Baidu Then
            CalcLocation(True)
        Else
            SetDrawWindow()
        End If
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Same sequence as bttnPlus_Click, using ZoomOutMap.
    ''' </summary>
    Friend Sub bttnMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnMinus.Click
        ZoomOutMap()
        Pause(0.5)
        GetMapBounds()
        If MapSource = MapSources.Google OrElse MapSource = MapSources.Baidu Then
            CalcLocation(True)
        Else
            SetDrawWindow()
        End If
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Each source has its own zoom scale: web maps step the integer MapZoomLevel, the open-source
    ''' map doubles its ZoomLevel (e.g. 4 becomes 8), and the image viewer steps Zoom by one.
    ''' CenterMap2Vehicle is then called with AutoCenterAtPercent for every source.
    ''' </summary>
    Private Sub ZoomInMap()
        If (MapSource = MapSources.Google) OrElse (MapSource = MapSources.Baidu) Then
            MapZoomLevel += 1
        ElseIf MapSource = MapSources.OpenSource Then
            easyGISMap.ZoomLevel *= 2
        ElseIf MapSource = MapSources.ImageFile Then
            MapFileViewer.Zoom += 1
        End If
        CenterMap2Vehicle(False, AutoCenterAtPercent)
    End Sub

    ''' <summary>
    ''' Reverse of ZoomInMap; the open-source ZoomLevel is halved, e.g. 8 becomes 4.
    ''' </summary>
    Private Sub ZoomOutMap()
        If (MapSource = MapSources.Google) OrElse (MapSource = MapSources.Baidu) Then
            MapZoomLevel -= 1
        ElseIf MapSource = MapSources.OpenSource Then
            easyGISMap.ZoomLevel /= 2
        ElseIf MapSource = MapSources.ImageFile Then
            MapFileViewer.Zoom -= 1
        End If
        CenterMap2Vehicle(False, AutoCenterAtPercent)
    End Sub

    ' auto center 
    Private Sub bttnAutoCenter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnAutoCenter.Click
        ' Toggles centring through SetAutoCentering so the button colour follows the flag.
        SetAutoCentering(Not AutoCentering)

        TextBox1.Focus()
        ' This handler recentres, refreshes the bounds and redraws by itself only when centring
        ' was just switched on and no instrument is connected.
        If AutoCentering = True And Connected = False Then
            CenterMap2Vehicle(False, AutoCenterAtPercent)
            GetMapBounds()
            SetDrawWindow()
        End If
    End Sub

    ''' <summary>
    ''' Single place that sets AutoCentering, keeping the button's light green (on) or white (off)
    ''' background matched to it.
    ''' </summary>
    Private Sub SetAutoCentering(ByVal Centering As Boolean)
        AutoCentering = Centering
        If AutoCentering = True Then
            bttnAutoCenter.BackColor = Color.LightGreen
        Else
            bttnAutoCenter.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Clamps Sensitivity into 0 to 5 before use, so 7 becomes 5 and -1 becomes 0. It then checks
    ''' the single matching menu item and shows the image named "0.png" to "5.png" from ImageList2
    ''' in the status strip.
    ''' </summary>
    Private Sub SetSensitivityIcon()
        Sensitivity = Math.Min(Sensitivity, 5)
        Sensitivity = Math.Max(Sensitivity, 0)

        RuralToolStripMenuItem.Checked = Sensitivity = 1
        SemiruralToolStripMenuItem.Checked = Sensitivity = 2
        SuburbanToolStripMenuItem.Checked = Sensitivity = 3
        SemiurbanToolStripMenuItem.Checked = Sensitivity = 4
        UrbanToolStripMenuItem.Checked = Sensitivity = 5
        TurnSensitivityOffToolStripMenuItem.Checked = Sensitivity = 0
        Select Case Sensitivity
            Case 0
                SensitivityToolStripStatusLabel.Image = ImageList2.Images.Item("0.png")
            Case 1
                SensitivityToolStripStatusLabel.Image = ImageList2.Images.Item("1.png")
            Case 2
                SensitivityToolStripStatusLabel.Image = ImageList2.Images.Item("2.png")
            Case 3
                SensitivityToolStripStatusLabel.Image = ImageList2.Images.Item("3.png")
            Case 4
                SensitivityToolStripStatusLabel.Image = ImageList2.Images.Item("4.png")
            Case 5
                SensitivityToolStripStatusLabel.Image = ImageList2.Images.Item("5.png")
        End Select

        ' Peak detect thresholds 0, 1 and 2 map to Low, Medium and High; any other value leaves
        ' none checked.
        LowToolStripMenuItem.Checked = PeakDetectThreshold = 0
        MediumToolStripMenuItem.Checked = PeakDetectThreshold = 1
        HighToolStripMenuItem.Checked = PeakDetectThreshold = 2
    End Sub

    Friend Sub LogDataWhileStopedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogDataWhileStopedToolStripMenuItem.Click
        ' Only flips the flag; its check mark is refreshed when the Settings menu next opens.
        boolLogWhileStopped = Not boolLogWhileStopped
    End Sub


    ''' <summary>
    ''' The item's check state is toggled by hand here. Hiding captions clears the button texts and
    ''' disposes the speech recognizer; showing them restores each caption from the button's Tag and
    ''' starts a recognizer loaded with the button command grammar.
    ''' </summary>
    Friend Sub ShowButtonCaptionsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowButtonCaptionsToolStripMenuItem.Click
        If ShowButtonCaptionsToolStripMenuItem.Checked = True Then
            bttnRunSurvey.Text = ""
            bttnPause.Text = ""
            bttnClear.Text = ""
            bttnPlus.Text = ""
            bttnMinus.Text = ""
            bttnAutoCenter.Text = ""
            bttnTrace.Text = ""
            ShowButtonCaptionsToolStripMenuItem.Checked = False
            If recognizer IsNot Nothing Then
                recognizer.Dispose()
            End If
            recognizer = Nothing
        Else
            bttnRunSurvey.Text = bttnRunSurvey.Tag.ToString
            bttnPause.Text = bttnPause.Tag.ToString
            bttnClear.Text = bttnClear.Tag.ToString
            bttnPlus.Text = bttnPlus.Tag.ToString
            bttnMinus.Text = bttnMinus.Tag.ToString
            bttnAutoCenter.Text = bttnAutoCenter.Tag.ToString
            bttnTrace.Text = bttnTrace.Tag.ToString
            ShowButtonCaptionsToolStripMenuItem.Checked = True
            Try
                recognizer = New SpeechRecognizer
                recognizer.UnloadAllGrammars()
                recognizer.LoadGrammar(CreateButtonCommandGrammar)
                AddHandler recognizer.SpeechRecognized, AddressOf WhatWasSaid
            Catch ex As Exception
                recognizer = Nothing
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Receives phrases from the recognizer and only writes the recognized text to the console.
    ''' </summary>
    Friend Sub WhatWasSaid(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechRecognizedEventArgs)
        Console.WriteLine(e.Result.Text)

    End Sub

    ''' <summary>
    ''' Shared Click handler for menu items whose Text is a voice name; it selects that voice and
    ''' speaks the name as a sample. Senders that are not ToolStripMenuItems are ignored.
    ''' </summary>
    Friend Sub SelectVoice(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

        If Not (IsNothing(menuItem)) Then
            ' synthesize the selected voice.
            synth.SelectVoice(menuItem.Text)
            SpeakIt(menuItem.Text)
        End If
    End Sub

    Friend Sub ViewHelpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewHelpToolStripMenuItem.Click
        Dim FileName As String
        ' The relative ".\Help" path resolves against the current working directory, and when that
        ' folder exists its Index.html opens. Otherwise a PDF manual with a fixed name in the
        ' startup folder takes precedence over the application's .chm file, and nothing opens if
        ' neither exists.
        If System.IO.Directory.Exists(".\Help") Then
            Diagnostics.Process.Start(".\Help\Index.html")
        Else
            FileName = Application.StartupPath & "\" & Sam.AppName & ".chm"
            If File.Exists(Application.StartupPath & "\MIH (review).pdf") Then
                FileName = Application.StartupPath & "\MIH (review).pdf"
            End If
            If File.Exists(FileName) Then
                Diagnostics.Process.Start(FileName)
            End If
        End If
    End Sub

    Friend Sub AboutRendalorVisionMobileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutRendalorVisionMobileToolStripMenuItem.Click
        ' Shows the About form as a modal dialog.
        Dim frmA As New frmAbout
        frmA.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a grammar that accepts "Press" followed by one of Run, Pause, Clear or Trace, so
    ''' "Press Run" is recognized but "Run" alone is not.
    ''' </summary>
    Friend Function CreateButtonCommandGrammar() As Grammar
        ' Create a Choices instance.
        Dim commands As New Choices(New String() {"Run", "Pause", "Clear", "Trace"})

        ' Create a GrammarBuilder instance.
        Dim gramBuilder As New GrammarBuilder("Press")

        ' Add a Choices object to the GrammarBuilder instance.
        gramBuilder.Append(commands)

        ' Create a Grammar instance.
        Dim g As New Grammar(gramBuilder)
        g.Name = "Available programs"
        Return g

    End Function

    ''' <summary>
    ''' Asks the Pepsi platform which instrument mode is selected and returns True unless the
    ''' trimmed reply is "1"; other platforms return False without a query.
    ''' </summary>
    Friend Function NotInSPA() As Boolean
        Dim retValue As Boolean = False
        If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
            retValue = Not Sam.SendSCPI("INSTrument:NSELect?", True, 1000, False).Trim = "1"
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' Returns False only when the user declines to switch on a Pepsi platform. On acceptance the
    ''' switch command is sent and True is returned at once, with a message asking the user to retry
    ''' when the instrument is ready. Nothing is asked unless connected or using an Ethernet
    ''' connection.
    ''' </summary>
    Friend Function Set2SPA() As Boolean
        Dim retValue As Boolean = True
        If Connected OrElse Sam.ConnectionMode = Sam.ConnectionTypes.Ethernet Then
            If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
                If Sam.ShowMessage("You are not in Spectrum Analyzer mode." & vbCrLf & _
                                    "Do you want to switch modes?", vbQuestion + vbYesNo, Sam.AppName) = vbYes Then
                    Sam.SendSCPI("INSTrument:NSELect 1", False, 1000, False)
                    Sam.ShowMessage("Switching modes can take up to 1 minute." & vbCrLf & _
                                                         "Please watch the instrument and retry when ready.", vbInformation, Sam.AppName)
                Else
                    retValue = False
                End If
            End If
        End If
        Return retValue
    End Function
    ''' <summary>
    ''' Sends the configure command only when NotInChannelPower reports True, waits one second, then
    ''' starts continuous measurement.
    ''' </summary>
    Friend Sub Set2ChannelPower()
        If NotInChannelPower() Then
            Sam.SendSCPI(":CONFigure:CHPower", False, 1000, False)
            Pause(1)
            Sam.SendSCPI(":INITiate:CONTinuous", False, 1000, False)
        End If
    End Sub

    ''' <summary>
    ''' Compares the untrimmed configure reply with "CHP" on the Pepsi platform; other platforms
    ''' report False, so Set2ChannelPower sends them nothing.
    ''' </summary>
    Friend Function NotInChannelPower() As Boolean
        Dim retValue As Boolean = False
        If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
            retValue = Not Sam.SendSCPI("CONFigure?", True, 1000, False) = "CHP"
        End If

        Return retValue
    End Function
    ''' <summary>
    ''' Sends the platform's GPS-on command only when GPSNotOn reports the GPS is off.
    ''' </summary>
    Friend Sub TurnOnGPS()
        If GPSNotOn() Then
            If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
                Sam.SendSCPI("GPS 1", False, 1000, False)
            ElseIf Sam.CurrentPlatform = Sam.SupportedPlatforms.Raptor Then
                Sam.SendSCPI(":SYSTem:GPS:STATe 1", False, 1000, False)
            End If
        End If
    End Sub

    Friend Function GPSNotOn() As Boolean
        ' Defaults to "1", so platforms other than Pepsi and Raptor count as GPS on and TurnOnGPS
        ' sends them nothing; any reply other than exactly "1" counts as off.
        Dim GPSStatus As String = "1"
        If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
            GPSStatus = Sam.SendSCPI("FETCh:GPS?", True, 1000, False)
        ElseIf Sam.CurrentPlatform = Sam.SupportedPlatforms.Raptor Then
            GPSStatus = Sam.SendSCPI(":SYSTem:GPS:STATe?", True, 1000, False)
        End If

        Return Not GPSStatus = "1"

    End Function
#End Region

#Region " SAM Commands "

    ''' <summary>
    ''' Reads the reference level, dB per division, centre frequency and span into Sam's trace
    ''' fields. Each reply has "." replaced by Sam.SystemDot before Sam.rsVal parses it, and an
    ''' empty reply leaves the previous value in place.
    ''' </summary>
    Private Sub GetRefLevel()
        Dim tempStr As String = Sam.SendSCPI(":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel?", True, 1000, False).Replace(".", Sam.SystemDot)
        If tempStr.Length > 0 Then
            Sam.TraceRefLevel = Sam.rsVal(tempStr, 0)
        End If

        tempStr = Sam.SendSCPI(":DISPlay:WINDow:TRACe:Y:SCALe:PDIVision?", True, 1000, False).Replace(".", Sam.SystemDot)
        If tempStr.Length > 0 Then
            Sam.TraceDBperDiv = Sam.rsVal(tempStr, 0)
        End If
        ' A zero or negative scale falls back to 10 dB per division, including when no value was
        ' ever read.
        If Sam.TraceDBperDiv <= 0 Then
            Sam.TraceDBperDiv = 10
        End If

        tempStr = Sam.SendSCPI(":SENSe:FREQuency:CENTer?", True, 1000, False).Replace(".", Sam.SystemDot)
        If tempStr.Length > 0 Then
            ' Frequencies are kept in MHz, e.g. a reply of 2400000000 becomes 2400.
            Sam.TraceCenter = Sam.rsVal(tempStr, 0) / 1000000
        End If

        tempStr = Sam.SendSCPI(":SENSe:FREQuency:SPAN?", True, 1000, False).Replace(".", Sam.SystemDot)
        If tempStr.Length > 0 Then
            Sam.TraceSpan = Sam.rsVal(tempStr, 0) / 1000000
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the reported sweep time exceeds the platform's limit: 3 on Pepsi and 1000
    ''' on Raptor, each compared in the units that platform reports. An empty reply counts as too
    ''' long, and other platforms return False.
    ''' </summary>
    Private Function CheckSweepTime2Long() As Boolean
        ' Is sweep time >3 Sec
        Dim retVal As Boolean = True
        If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
            Dim tempStr As String = Sam.SendSCPI("SWEep:TIME:ACTual?", True, 1000, False).Replace(".", Sam.SystemDot)
            If tempStr.Length > 0 Then retVal = Sam.rsVal(tempStr, 0) > 3
        ElseIf Sam.CurrentPlatform = Sam.SupportedPlatforms.Raptor Then
            Dim tempStr As String = Sam.SendSCPI(":DIAGnostic:SWEep:TIME?", True, 1000, False).Replace(".", Sam.SystemDot)
            If tempStr.Length > 0 Then retVal = Sam.rsVal(tempStr, 0) > 1000
        Else
            Return False
        End If
        Return retVal
    End Function


#End Region

#Region " Import Licenses "
    ''' <summary>
    ''' Lets the user pick a .license file, starting on the desktop, and passes it to
    ''' AddLicensesFromFile.
    ''' </summary>
    Friend Sub ImportLicensesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim openFileDialog As New OpenFileDialog

        openFileDialog.Title = "Import Rendalor Log File"
        openFileDialog.Filter = "Rendalor License files|*.license"
        openFileDialog.FilterIndex = 1
        openFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' Show the Dialog.
        ' If the user clicked OK in the dialog, import the selected file.
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            AddLicensesFromFile(openFileDialog.FileName)
        End If
    End Sub

    ''' <summary>
    ''' The first line must contain the expected marker word, matched ignoring case, or nothing is
    ''' imported. The reported count is the line count minus that header line. Any exception,
    ''' including a missing or empty file, ends in the error message.
    ''' </summary>
    Private Sub AddLicensesFromFile(ByVal Filename As String)
        Try
            Dim ImportList() As String = System.IO.File.ReadAllLines(Filename)
            If Not ImportList(0).IndexOf("Rendalor", 0, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                Sam.ShowMessage("The selected file does not contain Rendalor licenses." & vbCrLf & _
                     "   Importing from:  " & Filename & vbCrLf & vbCrLf & _
                     "No licenses were imported to your system.", MsgBoxStyle.Critical, Sam.AppName)
                Exit Sub
            End If


            ' When a license file already exists, its entries after its own first line are added
            ' after the imported ones. The combined list, headed by the imported file's first
            ' line, is written back through Sam.WriteLicenseFile.
            If File.Exists(Sam.LicenseFile) Then
                ' append this file to the existing
                Dim cnt As Integer = ImportList.Length - 1
                Dim CurrentList() As String = Sam.ReadLicenseFile
                For indx As Integer = 1 To CurrentList.Length - 1
                    ReDim Preserve ImportList(ImportList.Length + 1)
                    ImportList(ImportList.Length - 1) = CurrentList(indx)
                Next
                Sam.WriteLicenseFile(ImportList)
                Sam.ShowMessage("Imported " & cnt.ToString & " Licenses.", MsgBoxStyle.Information, Sam.AppName)
            Else
                ' no current file, new file 
                Dim cnt As Integer = ImportList.Length - 1

                Sam.WriteLicenseFile(ImportList)
                Sam.ShowMessage("Imported " & cnt.ToString & " Licenses.", MsgBoxStyle.Information, Sam.AppName)
            End If
        Catch ex As Exception
            Sam.ShowMessage("There was an error importing your licenses." & vbCrLf & _
                     "   Importing from:  " & Filename & vbCrLf & vbCrLf & _
                     "Please verify that the file exists and is in an accessible location on your computer.", MsgBoxStyle.Critical, Sam.AppName)
        End Try
    End Sub

#End Region

#Region " OPEN SAVE LOG FILES"
    ''' <summary>
    ''' Rebuilds the About caption from Sam.AppName each time the Help menu opens.
    ''' </summary>
    Friend Sub HelpToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.DropDownOpening
        AboutRendalorVisionMobileToolStripMenuItem.Text = "About Rendalor " & Sam.AppName
    End Sub
    Friend Sub OpenLogFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenLogFileToolStripMenuItem.Click
        Dim openFileDialog As New OpenFileDialog
        ' Set the caption for the Open dialog box.
        openFileDialog.Title = "Open Rendalor Log File"
        ' The filter index, counted from 1, picks the action: 1 replaces the current data, 2
        ' appends to it, and 3 to 6 replay the log as scan driving, spot driving, multiple emitter
        ' or spectrum clearing.
        openFileDialog.Filter = "Open - Replace|*.log|Open - Append|*.log|Replay - Scan Driving|*.log|Replay - Spot Driving|*.log|Replay - Multiple Emitter|*.log|Replay - Spectrum Clearing|*.log"
        openFileDialog.FilterIndex = 1
        openFileDialog.InitialDirectory = Sam.DataFolder

        ' Show the Dialog.
        ' If the user clicked OK in the dialog, open the selected file.
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            ' The location estimate is reset to -1 and any replay is switched off before a new
            ' file is loaded.
            EstimatedLatitude = -1
            EstimatedLongitude = -1

            ReplayingData = ReplayModes.Off
            If Not IsNothing(openFileDialog.FileName) Then
                If System.IO.File.Exists(openFileDialog.FileName) Then
                    Dim Mode2Replay As Modes = Modes.None
                    Dim AppendData As Boolean = False
                    Dim ReplayIt As Boolean = False
                    If openFileDialog.FilterIndex = 2 Then
                        Mode2Replay = Modes.SingleEmitter
                        AppendData = True
                    ElseIf openFileDialog.FilterIndex = 3 Then
                        Mode2Replay = Modes.SurveyDriving
                        ReplayIt = True
                    ElseIf openFileDialog.FilterIndex = 4 Then
                        Mode2Replay = Modes.SingleEmitter
                        ReplayIt = True
                    ElseIf openFileDialog.FilterIndex = 5 Then
                        Mode2Replay = Modes.MultipleEmitter
                        ReplayIt = True
                    ElseIf openFileDialog.FilterIndex = 6 Then
                        Mode2Replay = Modes.SpectrumClearing
                        ReplayIt = True
                    Else
                        Mode2Replay = Modes.SingleEmitter
                        AppendData = False
                    End If
                    ' The map recorded in the log is restored before the data is loaded or
                    ' replayed.
                    RestoreMap(openFileDialog.FileName)

                    If ReplayIt = True Then
                        ReplayLogFile(openFileDialog.FileName, Mode2Replay)
                    Else
                        ProcessLogFile(openFileDialog.FileName, AppendData)
                    End If
                    ' The spectrogram form is disposed after each load or replay.
                    My.Forms.FrmSpectrogram.Dispose()

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Suggests a file name from the current time, with dots in place of colons because Windows
    ''' file names do not allow colons, plus the formatted centre frequency when one is known.
    ''' Sam.TraceCenter is in MHz, so it is multiplied by 1000000 for formatting.
    ''' </summary>
    Friend Sub SaveLogFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveLogFileToolStripMenuItem.Click
        'Create a new SaveFileDialog.
        Dim saveFileDialog As New SaveFileDialog

        ' Set the caption for the Save dialog box.
        saveFileDialog.Title = "Save Log File"

        ' Set the filters.
        saveFileDialog.Filter = "Rendalor log files|*.log"
        saveFileDialog.FilterIndex = 1

        If Sam.TraceCenter > 0 Then
            saveFileDialog.FileName = Now.ToString("M-d-yyyy h.mm.ss tt") & " (" & Sam.strFormatFrequency(1000000 * Sam.TraceCenter) & ").log"
        Else
            saveFileDialog.FileName = Now.ToString("M-d-yyyy h.mm.ss tt") & ".log"
        End If
        ' If the data folder cannot be checked or created, Sam.DataFolder is switched to a
        ' subfolder of My Documents, created when missing.
        Try
            If System.IO.Directory.Exists(Sam.DataFolder) = False Then
                System.IO.Directory.CreateDirectory(Sam.DataFolder)
            End If
            saveFileDialog.InitialDirectory = Sam.DataFolder

        Catch ex As Exception
            Sam.DataFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Rendalor LogFiles"
            If System.IO.Directory.Exists(Sam.DataFolder) = False Then
                System.IO.Directory.CreateDirectory(Sam.DataFolder)
            End If
            saveFileDialog.InitialDirectory = Sam.DataFolder
        End Try

        ' Show the Dialog.
        ' If the user clicked OK in the dialog, save to the selected file.
        If saveFileDialog.ShowDialog() = DialogResult.OK Then
            SaveLog2File(saveFileDialog.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Writes the header with File.WriteAllText, so an existing file is replaced, then appends one
    ''' block per measurement point. The form stays disabled during the save and is re-enabled on
    ''' every exit path. UnSavedData is cleared only after all PointCounter points are written, and
    ''' a failed write shows the error and stops, leaving a partial file.
    ''' </summary>
    Private Sub SaveLog2File(ByVal Filename As String)
        Me.Enabled = False
        ' The header holds the mode, a threshold for multiple emitter and spectrum clearing only,
        ' the centre frequency and span in MHz, and the map source as a name or file path.
        Dim FileInfo As String = "Mode:" & vbTab & OperationMode.ToString & vbCrLf
        If OperationMode = Modes.MultipleEmitter Then
            FileInfo &= "Threshold:" & vbTab & MultiEmitterThreshold.ToString & vbCrLf
        ElseIf OperationMode = Modes.SpectrumClearing Then
            FileInfo &= "Threshold:" & vbTab & SpectrumClearingThreshold.ToString & vbCrLf
        End If
        FileInfo &= "CenterFreq:" & vbTab & Sam.TraceCenter.ToString & vbCrLf
        FileInfo &= "FreqSpan:" & vbTab & Sam.TraceSpan.ToString & vbCrLf

        If MapSource = MapSources.Google Then
            FileInfo &= "Map Source: Google" & vbCrLf
        ElseIf MapSource = MapSources.Baidu Then
            FileInfo &= "Map Source: Baidu" & vbCrLf
        ElseIf MapSource = MapSources.ImageFile Then
            FileInfo &= "Map Source: " & ImageMapFile & vbCrLf
        Else
            FileInfo &= "Map Source: " & MapFiles & vbCrLf
        End If
        Try
            File.WriteAllText(Filename, FileInfo)
        Catch ex As Exception
            MsgBox("Error writing to the selected file." & vbCrLf & vbCrLf & ex.Message, vbCritical, Sam.AppName)
            Me.Enabled = True
            Exit Sub
        End Try
        Dim OldStatusTxt As String = ToolStripStatusLabel1.Text
        For indx As Integer = 0 To PointCounter - 1
            ToolStripStatusLabel1.Text = "Saving: " & indx.ToString & " of " & PointCounter.ToString
            ' DoEvents lets the status label repaint while the form is disabled.
            Application.DoEvents()
            ' Each point is one tab-separated line of GPSMobile, GPSMobileCal and RawPwr. It may be
            ' followed by a TraceImage line (base64 PNG) and a TraceData line.
            FileInfo = MeasPoints(indx).GPSMobile & vbTab & _
                       MeasPoints(indx).GPSMobileCal & vbTab & _
                       MeasPoints(indx).RawPwr & vbCrLf
            ' if image is part of meas point then save it
            If Not IsNothing(MeasPoints(indx).Image) AndAlso Not IsNothing(MeasPoints(indx).TraceData) Then
                ' The image is saved as PNG and written base64-encoded in a TraceImage line.
                Dim bmpStream As New MemoryStream()
                MeasPoints(indx).Image.Save(bmpStream, Imaging.ImageFormat.Png)
                FileInfo &= "<TraceImage " & Sam.Convert2Base64(bmpStream.ToArray) & " />" & vbCrLf
                bmpStream.Close()
                bmpStream.Dispose()

                ' limit decimal resolution to 1 place
                Try

                    ' TraceData is a "|"-separated list of comma-separated values, and only
                    ' segments longer than 100 characters are written. A segment starting with "#"
                    ' has its first six characters dropped. Values are cut to one decimal without
                    ' rounding: for "-45.678" the dot is at 3, so Substring(0, 5) gives "-45.6".
                    Dim Segments() As String = MeasPoints(indx).TraceData.Split("|"c)
                    Dim AllData As String = ""
                    For jndx As Integer = 0 To Segments.Length - 1
                        If Segments(jndx).Length > 100 Then
                            If jndx > 0 Then AllData &= "|"
                            Dim Values() As String
                            If Segments(jndx).StartsWith("#") Then
                                Values = Segments(jndx).Substring(6).Split(","c)
                            Else
                                Values = Segments(jndx).Split(","c)
                            End If
                            AllData &= If(Values(0).IndexOf(".") < 0, Values(0), Values(0).Substring(0, Math.Min(Values(0).IndexOf(".") + 2, Values(0).Length)))
                            For indx2 As Integer = 1 To Values.Length - 1
                                If Values(indx2).IndexOf("."c) > 0 Then

                                    Try
                                        AllData &= "," & Values(indx2).Substring(0, Math.Min(Values(indx2).IndexOf(".") + 2, Values(indx2).Length))
                                    Catch ex As Exception
                                        ' bad data
                                        Exit For
                                    End Try
                                End If
                            Next
                        End If
                    Next
                    ' Reached only when formatting succeeds; on any exception the TraceData line
                    ' is left out, but the point's other lines are still written.
                    FileInfo &= "<TraceData " & AllData & " />" & vbCrLf
                Catch ex As Exception
                End Try
            End If
            Try
                File.AppendAllText(Filename, FileInfo)
            Catch ex As Exception
                MsgBox("Error writing to the selected file." & vbCrLf & vbCrLf & ex.Message, vbCritical, Sam.AppName)
                ToolStripStatusLabel1.Text = OldStatusTxt
                Me.Enabled = True
                Exit Sub
            End Try
        Next
        ' Restores the status text saved before the loop.
        ToolStripStatusLabel1.Text = OldStatusTxt
        Me.Enabled = True
        UnSavedData = False
    End Sub

    Friend Sub ExitToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        Me.Close()
    End Sub

#End Region


End Class
