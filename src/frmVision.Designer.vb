Partial Class frmVision
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVision))
        Me.pnlSetup = New System.Windows.Forms.Panel()
        Me.pnlPower = New System.Windows.Forms.Panel()
        Me.ContextMenuPowerGraph = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PeakSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteInactiveMeasurementsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrimToSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblDriveSlow = New System.Windows.Forms.Label()
        Me.pnlTrace = New System.Windows.Forms.Panel()
        Me.CopyContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyImageToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyFullTraceImageToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveImagetoFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFullTraceImageToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.WaterfallChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlPowerNow = New VisionHunter.ThePanel()
        Me.lblPowerBar = New System.Windows.Forms.Label()
        Me.pnlColorScale = New VisionHunter.ThePanel()
        Me.ContextColorGraph = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DefaultScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpperValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LowerValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator()
        Me.ColorMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StandardColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator()
        Me.RedToGreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GreenToRedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowColorInPowerIndicatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblAntennaName = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblRunPause = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SpeechToolStripLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TonesToolStripLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SquelchToolStripLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SpeakerToolStripLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SensitivityToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MinMaxToolStripLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GPSExternalToolStripLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTestTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDriveTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPower = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblGPSLocation = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMapCenter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSelectionIndex = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDataCounter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbMinMaxPeriod = New System.Windows.Forms.TrackBar()
        Me.tbVolume = New System.Windows.Forms.TrackBar()
        Me.bttnAutoCenter = New System.Windows.Forms.Button()
        Me.bttnMinus = New System.Windows.Forms.Button()
        Me.bttnPlus = New System.Windows.Forms.Button()
        Me.bttnTrace = New System.Windows.Forms.Button()
        Me.bttnClear = New System.Windows.Forms.Button()
        Me.bttnPause = New System.Windows.Forms.Button()
        Me.bttnRunSurvey = New System.Windows.Forms.Button()
        Me.bttnRunSearch = New System.Windows.Forms.Button()
        Me.TimerRecalcLocation = New System.Windows.Forms.Timer(Me.components)
        Me.TimerGetData = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateADriveRouteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportDriveLogToKMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportLocationEstimateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.CaptureScreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveCurrentSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecallSavedSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveInstrumentSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecallSetupOnSpectrumAnalyzerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportMachineLIcenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewLicensesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportMachineLIcensesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportLicensesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.RetrieveNetworkLicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReturnNetworkLicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseServerSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparatorFixedProbeFile = New System.Windows.Forms.ToolStripSeparator()
        Me.VisionMonitorSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatabaseHostNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HostPortNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.X32ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X64ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X96ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X128ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontSizeToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontSizeToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontSizeToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontSizeToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontSizeToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontSizeToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.GrowingBreadcrumbsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.EstimationCircleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TemperaturePlotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.AllowLevelAdjustmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowCrossHairsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowLineEstimateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToggleLineEstimateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearAllLineEstimatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.ClearLocationEstimateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.GPSCoordinateFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DecimalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DegreesMinutesSecondsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReducedColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstimationCircleToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedGreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlueYellowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhiteBlackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.TransparencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BaseStationIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AquamarineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndianRedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SteelBlueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YellowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScanDrivingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.SingleEmitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MultipleEmitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpectrumClearingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparatorFixedProbe = New System.Windows.Forms.ToolStripSeparator()
        Me.FixedProbeLocatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.TDOAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator()
        Me.LocateFrequencyHopperToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapSourceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GoogleMapsInternetConnectionRequiredToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.BaiduMapsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenSourceMapsUserProvidedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowCurrentOSMMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentlyUsedMapFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenMapImageFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstalledMapImageFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportBaseStationsOpenSourceOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewBaseStationsOnMapIfPresentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConnectionModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GPSConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PowerDetectionModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelPowerdBmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.FluxDensitydBmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FluxDensitydBWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowButtonCaptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AudioTonesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AudioPromptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoiceSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MinMaxHoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MinHoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaxHoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SquelchLimitOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.SensitiityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TurnSensitivityOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.RuralToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SemiruralToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuburbanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SemiurbanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UrbanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.PeakDetectionThresholdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MediumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HighToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SearchGridWidthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KilometersToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.KilometersToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.KilometersToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.KilometersToolStripMenuItem32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.LogDataWhileStopedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.SignalIdentificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetupWizardToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProductInformationAndMapSourcesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutRendalorVisionMobileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDisabledMessage = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerSpeech = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.easyGISMap = New EGIS.Controls.SFMap()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblMinMaxTime = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.pnlBaseStations = New System.Windows.Forms.Panel()
        Me.lstBaseStations = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlVolume = New System.Windows.Forms.Panel()
        Me.pnlBSTraces = New System.Windows.Forms.Panel()
        Me.pnlUnit3 = New VisionHunter.ThePanel()
        Me.spinUnit3 = New System.Windows.Forms.NumericUpDown()
        Me.lblFixed3Live = New System.Windows.Forms.Label()
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblFixed3DropDown = New System.Windows.Forms.Label()
        Me.pnlUnit2 = New VisionHunter.ThePanel()
        Me.spinUnit2 = New System.Windows.Forms.NumericUpDown()
        Me.lblFixed2Live = New System.Windows.Forms.Label()
        Me.lblFixed2DropDown = New System.Windows.Forms.Label()
        Me.pnlUnit1 = New VisionHunter.ThePanel()
        Me.spinUnit1 = New System.Windows.Forms.NumericUpDown()
        Me.lblFixed1Live = New System.Windows.Forms.Label()
        Me.lblFixed1DropDown = New System.Windows.Forms.Label()
        Me.pnlTimeChart = New System.Windows.Forms.Panel()
        Me.pnlParamEntry = New System.Windows.Forms.Panel()
        Me.bttnApply = New System.Windows.Forms.Button()
        Me.cmboVBW = New System.Windows.Forms.ComboBox()
        Me.cmboRBW = New System.Windows.Forms.ComboBox()
        Me.cmboTraceMode = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmboPreamp = New System.Windows.Forms.ComboBox()
        Me.txtRefLevelOffset = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtReferenceLevel = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtStopFreq = New System.Windows.Forms.TextBox()
        Me.txtStartFreq = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.pctrTimeChart = New System.Windows.Forms.PictureBox()
        Me.ContextMenuFixedProbes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemNormalTrace = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMinHold = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMaxHold = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAverage = New System.Windows.Forms.ToolStripMenuItem()
        Me.wbMap = New System.Windows.Forms.WebBrowser()
        Me.TimerCheck4Unit = New System.Windows.Forms.Timer(Me.components)
        Me.pctrFullScreenTrace = New System.Windows.Forms.PictureBox()
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.UpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MapFileViewer = New VisionAPI.ctlMapFileViewer()
        Me.pnlFluxDensity = New System.Windows.Forms.Panel()
        Me.lblFluxDensity = New System.Windows.Forms.Label()
        Me.chkShowLocationWithFluxDensity = New System.Windows.Forms.CheckBox()
        Me.pnlSetup.SuspendLayout()
        Me.pnlPower.SuspendLayout()
        Me.ContextMenuPowerGraph.SuspendLayout()
        Me.CopyContextMenuStrip.SuspendLayout()
        Me.pnlPowerNow.SuspendLayout()
        Me.ContextColorGraph.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.tbMinMaxPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlBaseStations.SuspendLayout()
        Me.pnlVolume.SuspendLayout()
        Me.pnlBSTraces.SuspendLayout()
        Me.pnlUnit3.SuspendLayout()
        CType(Me.spinUnit3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUnit2.SuspendLayout()
        CType(Me.spinUnit2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUnit1.SuspendLayout()
        CType(Me.spinUnit1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTimeChart.SuspendLayout()
        Me.pnlParamEntry.SuspendLayout()
        CType(Me.pctrTimeChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuFixedProbes.SuspendLayout()
        CType(Me.pctrFullScreenTrace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFluxDensity.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSetup
        '
        Me.pnlSetup.Controls.Add(Me.pnlPower)
        Me.pnlSetup.Controls.Add(Me.pnlTrace)
        Me.pnlSetup.Controls.Add(Me.pnlPowerNow)
        Me.pnlSetup.Controls.Add(Me.pnlColorScale)
        Me.pnlSetup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSetup.Location = New System.Drawing.Point(264, 25)
        Me.pnlSetup.Name = "pnlSetup"
        Me.pnlSetup.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlSetup.Size = New System.Drawing.Size(539, 137)
        Me.pnlSetup.TabIndex = 112
        '
        'pnlPower
        '
        Me.pnlPower.BackColor = System.Drawing.Color.Black
        Me.pnlPower.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPower.ContextMenuStrip = Me.ContextMenuPowerGraph
        Me.pnlPower.Controls.Add(Me.lblDriveSlow)
        Me.pnlPower.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPower.Location = New System.Drawing.Point(2, 2)
        Me.pnlPower.Name = "pnlPower"
        Me.pnlPower.Size = New System.Drawing.Size(137, 133)
        Me.pnlPower.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.pnlPower, "Power bar graph.  Shows power readings as a function of time. Right-click for con" & _
        "text menu.")
        '
        'ContextMenuPowerGraph
        '
        Me.ContextMenuPowerGraph.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuPowerGraph.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PeakSearchToolStripMenuItem, Me.ToolStripSeparator9, Me.DeleteInactiveMeasurementsToolStripMenuItem, Me.DeleteSelectionToolStripMenuItem, Me.TrimToSelectionToolStripMenuItem, Me.DeleteAllToolStripMenuItem})
        Me.ContextMenuPowerGraph.Name = "ContextMenuStrip1"
        Me.ContextMenuPowerGraph.Size = New System.Drawing.Size(233, 120)
        '
        'PeakSearchToolStripMenuItem
        '
        Me.PeakSearchToolStripMenuItem.Name = "PeakSearchToolStripMenuItem"
        Me.PeakSearchToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.PeakSearchToolStripMenuItem.Text = "Peak Search"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(229, 6)
        '
        'DeleteInactiveMeasurementsToolStripMenuItem
        '
        Me.DeleteInactiveMeasurementsToolStripMenuItem.Name = "DeleteInactiveMeasurementsToolStripMenuItem"
        Me.DeleteInactiveMeasurementsToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.DeleteInactiveMeasurementsToolStripMenuItem.Text = "Delete Inactive Measurements"
        Me.DeleteInactiveMeasurementsToolStripMenuItem.Visible = False
        '
        'DeleteSelectionToolStripMenuItem
        '
        Me.DeleteSelectionToolStripMenuItem.Name = "DeleteSelectionToolStripMenuItem"
        Me.DeleteSelectionToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.DeleteSelectionToolStripMenuItem.Text = "Delete Selection"
        '
        'TrimToSelectionToolStripMenuItem
        '
        Me.TrimToSelectionToolStripMenuItem.Name = "TrimToSelectionToolStripMenuItem"
        Me.TrimToSelectionToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.TrimToSelectionToolStripMenuItem.Text = "Trim to Selection"
        '
        'DeleteAllToolStripMenuItem
        '
        Me.DeleteAllToolStripMenuItem.Name = "DeleteAllToolStripMenuItem"
        Me.DeleteAllToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
        Me.DeleteAllToolStripMenuItem.Text = "Delete All"
        '
        'lblDriveSlow
        '
        Me.lblDriveSlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDriveSlow.AutoSize = True
        Me.lblDriveSlow.ForeColor = System.Drawing.Color.White
        Me.lblDriveSlow.Location = New System.Drawing.Point(-89, 1)
        Me.lblDriveSlow.Name = "lblDriveSlow"
        Me.lblDriveSlow.Size = New System.Drawing.Size(223, 13)
        Me.lblDriveSlow.TabIndex = 117
        Me.lblDriveSlow.Text = "Extended collection time.  Please drive slowly."
        Me.lblDriveSlow.Visible = False
        '
        'pnlTrace
        '
        Me.pnlTrace.BackColor = System.Drawing.Color.Black
        Me.pnlTrace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlTrace.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTrace.ContextMenuStrip = Me.CopyContextMenuStrip
        Me.pnlTrace.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlTrace.Location = New System.Drawing.Point(139, 2)
        Me.pnlTrace.Name = "pnlTrace"
        Me.pnlTrace.Size = New System.Drawing.Size(262, 133)
        Me.pnlTrace.TabIndex = 186
        Me.ToolTip1.SetToolTip(Me.pnlTrace, "Trace data reported by spectrum analyzer. Double-click to expand. Right-click fo" & _
        "r context menu.")
        '
        'CopyContextMenuStrip
        '
        Me.CopyContextMenuStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.CopyContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyImageToClipboardToolStripMenuItem, Me.CopyFullTraceImageToClipboardToolStripMenuItem, Me.ToolStripSeparator13, Me.SaveImagetoFileToolStripMenuItem, Me.SaveFullTraceImageToFileToolStripMenuItem, Me.ToolStripSeparator31, Me.WaterfallChartToolStripMenuItem})
        Me.CopyContextMenuStrip.Name = "CopyContextMenuStrip"
        Me.CopyContextMenuStrip.Size = New System.Drawing.Size(268, 166)
        '
        'CopyImageToClipboardToolStripMenuItem
        '
        Me.CopyImageToClipboardToolStripMenuItem.Image = CType(resources.GetObject("CopyImageToClipboardToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyImageToClipboardToolStripMenuItem.Name = "CopyImageToClipboardToolStripMenuItem"
        Me.CopyImageToClipboardToolStripMenuItem.Size = New System.Drawing.Size(267, 30)
        Me.CopyImageToClipboardToolStripMenuItem.Text = "Copy Thumbnail to Clipboard"
        '
        'CopyFullTraceImageToClipboardToolStripMenuItem
        '
        Me.CopyFullTraceImageToClipboardToolStripMenuItem.Image = CType(resources.GetObject("CopyFullTraceImageToClipboardToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyFullTraceImageToClipboardToolStripMenuItem.Name = "CopyFullTraceImageToClipboardToolStripMenuItem"
        Me.CopyFullTraceImageToClipboardToolStripMenuItem.Size = New System.Drawing.Size(267, 30)
        Me.CopyFullTraceImageToClipboardToolStripMenuItem.Text = "Copy Full Trace Image to Clipboard"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(264, 6)
        '
        'SaveImagetoFileToolStripMenuItem
        '
        Me.SaveImagetoFileToolStripMenuItem.Image = CType(resources.GetObject("SaveImagetoFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveImagetoFileToolStripMenuItem.Name = "SaveImagetoFileToolStripMenuItem"
        Me.SaveImagetoFileToolStripMenuItem.Size = New System.Drawing.Size(267, 30)
        Me.SaveImagetoFileToolStripMenuItem.Text = "Save Thumbnail to File"
        '
        'SaveFullTraceImageToFileToolStripMenuItem
        '
        Me.SaveFullTraceImageToFileToolStripMenuItem.Image = CType(resources.GetObject("SaveFullTraceImageToFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveFullTraceImageToFileToolStripMenuItem.Name = "SaveFullTraceImageToFileToolStripMenuItem"
        Me.SaveFullTraceImageToFileToolStripMenuItem.Size = New System.Drawing.Size(267, 30)
        Me.SaveFullTraceImageToFileToolStripMenuItem.Text = "Save Full Trace Image to File"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(264, 6)
        '
        'WaterfallChartToolStripMenuItem
        '
        Me.WaterfallChartToolStripMenuItem.Image = CType(resources.GetObject("WaterfallChartToolStripMenuItem.Image"), System.Drawing.Image)
        Me.WaterfallChartToolStripMenuItem.Name = "WaterfallChartToolStripMenuItem"
        Me.WaterfallChartToolStripMenuItem.Size = New System.Drawing.Size(267, 30)
        Me.WaterfallChartToolStripMenuItem.Text = "Trace Spectrogram"
        '
        'pnlPowerNow
        '
        Me.pnlPowerNow.BackColor = System.Drawing.Color.Black
        Me.pnlPowerNow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPowerNow.Controls.Add(Me.lblPowerBar)
        Me.pnlPowerNow.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPowerNow.Location = New System.Drawing.Point(401, 2)
        Me.pnlPowerNow.Name = "pnlPowerNow"
        Me.pnlPowerNow.Size = New System.Drawing.Size(82, 133)
        Me.pnlPowerNow.TabIndex = 186
        Me.ToolTip1.SetToolTip(Me.pnlPowerNow, "Current power as reported by spectrum analyzer")
        '
        'lblPowerBar
        '
        Me.lblPowerBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.lblPowerBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblPowerBar.Location = New System.Drawing.Point(0, 125)
        Me.lblPowerBar.Name = "lblPowerBar"
        Me.lblPowerBar.Size = New System.Drawing.Size(78, 4)
        Me.lblPowerBar.TabIndex = 1
        Me.lblPowerBar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'pnlColorScale
        '
        Me.pnlColorScale.BackColor = System.Drawing.Color.Black
        Me.pnlColorScale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlColorScale.ContextMenuStrip = Me.ContextColorGraph
        Me.pnlColorScale.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlColorScale.Location = New System.Drawing.Point(483, 2)
        Me.pnlColorScale.Name = "pnlColorScale"
        Me.pnlColorScale.Size = New System.Drawing.Size(54, 133)
        Me.pnlColorScale.TabIndex = 185
        Me.ToolTip1.SetToolTip(Me.pnlColorScale, "Color scaling for breadcrumbs drawn on map.")
        '
        'ContextColorGraph
        '
        Me.ContextColorGraph.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DefaultScaleToolStripMenuItem, Me.AutoScaleToolStripMenuItem, Me.ToolStripSeparator46, Me.UpperValueToolStripMenuItem, Me.LowerValueToolStripMenuItem, Me.ToolStripSeparator47, Me.ColorMapToolStripMenuItem, Me.ShowColorInPowerIndicatorToolStripMenuItem})
        Me.ContextColorGraph.Name = "ContextColorGraph"
        Me.ContextColorGraph.Size = New System.Drawing.Size(235, 148)
        '
        'DefaultScaleToolStripMenuItem
        '
        Me.DefaultScaleToolStripMenuItem.Name = "DefaultScaleToolStripMenuItem"
        Me.DefaultScaleToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.DefaultScaleToolStripMenuItem.Text = "Default Scale"
        '
        'AutoScaleToolStripMenuItem
        '
        Me.AutoScaleToolStripMenuItem.Name = "AutoScaleToolStripMenuItem"
        Me.AutoScaleToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.AutoScaleToolStripMenuItem.Text = "Auto-Scale"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.ToolStripSeparator46.Size = New System.Drawing.Size(231, 6)
        '
        'UpperValueToolStripMenuItem
        '
        Me.UpperValueToolStripMenuItem.Name = "UpperValueToolStripMenuItem"
        Me.UpperValueToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.UpperValueToolStripMenuItem.Tag = "Upper Value ({0:f2} {1})"
        Me.UpperValueToolStripMenuItem.Text = "Upper Value"
        '
        'LowerValueToolStripMenuItem
        '
        Me.LowerValueToolStripMenuItem.Name = "LowerValueToolStripMenuItem"
        Me.LowerValueToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.LowerValueToolStripMenuItem.Tag = "Lower Value ({0:f2} {1})"
        Me.LowerValueToolStripMenuItem.Text = "Lower Value"
        '
        'ToolStripSeparator47
        '
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.ToolStripSeparator47.Size = New System.Drawing.Size(231, 6)
        '
        'ColorMapToolStripMenuItem
        '
        Me.ColorMapToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StandardColorsToolStripMenuItem, Me.ToolStripSeparator45, Me.RedToGreenToolStripMenuItem, Me.GreenToRedToolStripMenuItem})
        Me.ColorMapToolStripMenuItem.Name = "ColorMapToolStripMenuItem"
        Me.ColorMapToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ColorMapToolStripMenuItem.Text = "Color Map"
        '
        'StandardColorsToolStripMenuItem
        '
        Me.StandardColorsToolStripMenuItem.Name = "StandardColorsToolStripMenuItem"
        Me.StandardColorsToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.StandardColorsToolStripMenuItem.Text = "Standard Colors"
        '
        'ToolStripSeparator45
        '
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.ToolStripSeparator45.Size = New System.Drawing.Size(155, 6)
        '
        'RedToGreenToolStripMenuItem
        '
        Me.RedToGreenToolStripMenuItem.Name = "RedToGreenToolStripMenuItem"
        Me.RedToGreenToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.RedToGreenToolStripMenuItem.Text = "Red to Green"
        '
        'GreenToRedToolStripMenuItem
        '
        Me.GreenToRedToolStripMenuItem.Name = "GreenToRedToolStripMenuItem"
        Me.GreenToRedToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.GreenToRedToolStripMenuItem.Text = "Green to Red"
        '
        'ShowColorInPowerIndicatorToolStripMenuItem
        '
        Me.ShowColorInPowerIndicatorToolStripMenuItem.Name = "ShowColorInPowerIndicatorToolStripMenuItem"
        Me.ShowColorInPowerIndicatorToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ShowColorInPowerIndicatorToolStripMenuItem.Text = "Show Color in Power Indicator"
        '
        'lblAntennaName
        '
        Me.lblAntennaName.BackColor = System.Drawing.Color.AliceBlue
        Me.lblAntennaName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAntennaName.ForeColor = System.Drawing.Color.Black
        Me.lblAntennaName.Location = New System.Drawing.Point(137, 0)
        Me.lblAntennaName.Name = "lblAntennaName"
        Me.lblAntennaName.Size = New System.Drawing.Size(293, 17)
        Me.lblAntennaName.TabIndex = 125
        Me.lblAntennaName.Text = "Antenna: "
        Me.lblAntennaName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblRunPause, Me.SpeechToolStripLabel, Me.TonesToolStripLabel, Me.SquelchToolStripLabel, Me.SpeakerToolStripLabel, Me.SensitivityToolStripStatusLabel, Me.MinMaxToolStripLabel, Me.GPSExternalToolStripLabel, Me.lblTestTime, Me.lblDriveTime, Me.ToolStripStatusLabel1, Me.lblPower, Me.lblGPSLocation, Me.lblMapCenter, Me.lblSelectionIndex, Me.lblDataCounter})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 843)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(1146, 35)
        Me.StatusStrip1.TabIndex = 113
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblRunPause
        '
        Me.lblRunPause.AutoSize = False
        Me.lblRunPause.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.lblRunPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.lblRunPause.Font = New System.Drawing.Font("Webdings", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblRunPause.ForeColor = System.Drawing.Color.Black
        Me.lblRunPause.Name = "lblRunPause"
        Me.lblRunPause.Size = New System.Drawing.Size(16, 30)
        Me.lblRunPause.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblRunPause.ToolTipText = "Connection indicator"
        '
        'SpeechToolStripLabel
        '
        Me.SpeechToolStripLabel.AutoSize = False
        Me.SpeechToolStripLabel.Enabled = False
        Me.SpeechToolStripLabel.Image = CType(resources.GetObject("SpeechToolStripLabel.Image"), System.Drawing.Image)
        Me.SpeechToolStripLabel.Name = "SpeechToolStripLabel"
        Me.SpeechToolStripLabel.Size = New System.Drawing.Size(16, 30)
        Me.SpeechToolStripLabel.ToolTipText = "Speech recognition status (On/Off)"
        Me.SpeechToolStripLabel.Visible = False
        '
        'TonesToolStripLabel
        '
        Me.TonesToolStripLabel.AutoSize = False
        Me.TonesToolStripLabel.Enabled = False
        Me.TonesToolStripLabel.Image = CType(resources.GetObject("TonesToolStripLabel.Image"), System.Drawing.Image)
        Me.TonesToolStripLabel.Name = "TonesToolStripLabel"
        Me.TonesToolStripLabel.Size = New System.Drawing.Size(16, 30)
        Me.TonesToolStripLabel.ToolTipText = "Audio output status (On/Off)"
        '
        'SquelchToolStripLabel
        '
        Me.SquelchToolStripLabel.AutoSize = False
        Me.SquelchToolStripLabel.Enabled = False
        Me.SquelchToolStripLabel.Image = CType(resources.GetObject("SquelchToolStripLabel.Image"), System.Drawing.Image)
        Me.SquelchToolStripLabel.Name = "SquelchToolStripLabel"
        Me.SquelchToolStripLabel.Size = New System.Drawing.Size(16, 30)
        Me.SquelchToolStripLabel.ToolTipText = "Squelch Limit Status (On/Off)"
        '
        'SpeakerToolStripLabel
        '
        Me.SpeakerToolStripLabel.AutoSize = False
        Me.SpeakerToolStripLabel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SpeakerToolStripLabel.Enabled = False
        Me.SpeakerToolStripLabel.Image = CType(resources.GetObject("SpeakerToolStripLabel.Image"), System.Drawing.Image)
        Me.SpeakerToolStripLabel.Name = "SpeakerToolStripLabel"
        Me.SpeakerToolStripLabel.Size = New System.Drawing.Size(16, 30)
        Me.SpeakerToolStripLabel.ToolTipText = "Voice prompts status (On/Off)"
        '
        'SensitivityToolStripStatusLabel
        '
        Me.SensitivityToolStripStatusLabel.AutoSize = False
        Me.SensitivityToolStripStatusLabel.Font = New System.Drawing.Font("Monotype Corsiva", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SensitivityToolStripStatusLabel.ImageTransparentColor = System.Drawing.Color.White
        Me.SensitivityToolStripStatusLabel.Name = "SensitivityToolStripStatusLabel"
        Me.SensitivityToolStripStatusLabel.Size = New System.Drawing.Size(16, 30)
        Me.SensitivityToolStripStatusLabel.ToolTipText = "Sensitivity Setting"
        '
        'MinMaxToolStripLabel
        '
        Me.MinMaxToolStripLabel.AutoSize = False
        Me.MinMaxToolStripLabel.Enabled = False
        Me.MinMaxToolStripLabel.ForeColor = System.Drawing.Color.Green
        Me.MinMaxToolStripLabel.ImageTransparentColor = System.Drawing.Color.White
        Me.MinMaxToolStripLabel.Name = "MinMaxToolStripLabel"
        Me.MinMaxToolStripLabel.Size = New System.Drawing.Size(16, 30)
        Me.MinMaxToolStripLabel.Tag = "Min/Max Hold Status"
        Me.MinMaxToolStripLabel.ToolTipText = "Min/Max Hold Status (Min/Max/Off)"
        '
        'GPSExternalToolStripLabel
        '
        Me.GPSExternalToolStripLabel.AutoSize = False
        Me.GPSExternalToolStripLabel.Enabled = False
        Me.GPSExternalToolStripLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GPSExternalToolStripLabel.Image = CType(resources.GetObject("GPSExternalToolStripLabel.Image"), System.Drawing.Image)
        Me.GPSExternalToolStripLabel.Name = "GPSExternalToolStripLabel"
        Me.GPSExternalToolStripLabel.Size = New System.Drawing.Size(16, 30)
        Me.GPSExternalToolStripLabel.Tag = "External GPS"
        Me.GPSExternalToolStripLabel.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.GPSExternalToolStripLabel.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.GPSExternalToolStripLabel.ToolTipText = "External GPS"
        '
        'lblTestTime
        '
        Me.lblTestTime.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblTestTime.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblTestTime.Name = "lblTestTime"
        Me.lblTestTime.Size = New System.Drawing.Size(47, 30)
        Me.lblTestTime.Text = "0:00:00"
        Me.lblTestTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTestTime.ToolTipText = "Total test time since last clear.  Only updated while data collection is active."
        '
        'lblDriveTime
        '
        Me.lblDriveTime.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblDriveTime.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblDriveTime.Name = "lblDriveTime"
        Me.lblDriveTime.Size = New System.Drawing.Size(47, 30)
        Me.lblDriveTime.Text = "0:00:00"
        Me.lblDriveTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDriveTime.ToolTipText = "Time to collect current data set.  Restarts when dat set is cleared. Does not cou" & _
    "nt when Paused."
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(575, 30)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'lblPower
        '
        Me.lblPower.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblPower.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblPower.Name = "lblPower"
        Me.lblPower.Size = New System.Drawing.Size(52, 30)
        Me.lblPower.Text = "[Power]"
        Me.lblPower.ToolTipText = "Current power reading from spectrum analyzer"
        '
        'lblGPSLocation
        '
        Me.lblGPSLocation.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblGPSLocation.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblGPSLocation.Name = "lblGPSLocation"
        Me.lblGPSLocation.Size = New System.Drawing.Size(107, 30)
        Me.lblGPSLocation.Text = "[GPS Coordinates]"
        Me.lblGPSLocation.ToolTipText = "Current GPS coordinates as reported by the spectrum analyzer"
        '
        'lblMapCenter
        '
        Me.lblMapCenter.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblMapCenter.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblMapCenter.Name = "lblMapCenter"
        Me.lblMapCenter.Size = New System.Drawing.Size(95, 30)
        Me.lblMapCenter.Text = "[Center of Map]"
        Me.lblMapCenter.ToolTipText = "Map center coordinates."
        '
        'lblSelectionIndex
        '
        Me.lblSelectionIndex.AutoSize = False
        Me.lblSelectionIndex.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSelectionIndex.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblSelectionIndex.Name = "lblSelectionIndex"
        Me.lblSelectionIndex.Size = New System.Drawing.Size(48, 30)
        Me.lblSelectionIndex.Text = "0"
        Me.lblSelectionIndex.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSelectionIndex.ToolTipText = "Data cursor position"
        '
        'lblDataCounter
        '
        Me.lblDataCounter.AutoSize = False
        Me.lblDataCounter.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblDataCounter.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblDataCounter.Name = "lblDataCounter"
        Me.lblDataCounter.Size = New System.Drawing.Size(48, 30)
        Me.lblDataCounter.Text = "0"
        Me.lblDataCounter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDataCounter.ToolTipText = "Total count of data points in active set."
        '
        'tbMinMaxPeriod
        '
        Me.tbMinMaxPeriod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMinMaxPeriod.AutoSize = False
        Me.tbMinMaxPeriod.BackColor = System.Drawing.SystemColors.MenuBar
        Me.tbMinMaxPeriod.Location = New System.Drawing.Point(947, -1)
        Me.tbMinMaxPeriod.Maximum = 15
        Me.tbMinMaxPeriod.Minimum = 1
        Me.tbMinMaxPeriod.Name = "tbMinMaxPeriod"
        Me.tbMinMaxPeriod.Size = New System.Drawing.Size(141, 26)
        Me.tbMinMaxPeriod.TabIndex = 0
        Me.tbMinMaxPeriod.TabStop = False
        Me.tbMinMaxPeriod.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.tbMinMaxPeriod, "Measurement Period for Min/Max Hold.")
        Me.tbMinMaxPeriod.Value = 5
        Me.tbMinMaxPeriod.Visible = False
        '
        'tbVolume
        '
        Me.tbVolume.AutoSize = False
        Me.tbVolume.BackColor = System.Drawing.SystemColors.MenuBar
        Me.tbVolume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbVolume.Location = New System.Drawing.Point(0, 0)
        Me.tbVolume.Name = "tbVolume"
        Me.tbVolume.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbVolume.Size = New System.Drawing.Size(30, 144)
        Me.tbVolume.TabIndex = 1
        Me.tbVolume.TabStop = False
        Me.ToolTip1.SetToolTip(Me.tbVolume, "Measurement Period for Min/Max Hold.")
        Me.tbVolume.Value = 5
        '
        'bttnAutoCenter
        '
        Me.bttnAutoCenter.BackColor = System.Drawing.Color.White
        Me.bttnAutoCenter.BackgroundImage = CType(resources.GetObject("bttnAutoCenter.BackgroundImage"), System.Drawing.Image)
        Me.bttnAutoCenter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttnAutoCenter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttnAutoCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnAutoCenter.Location = New System.Drawing.Point(6, 438)
        Me.bttnAutoCenter.Name = "bttnAutoCenter"
        Me.bttnAutoCenter.Size = New System.Drawing.Size(64, 64)
        Me.bttnAutoCenter.TabIndex = 122
        Me.bttnAutoCenter.TabStop = False
        Me.bttnAutoCenter.Tag = "Centering"
        Me.bttnAutoCenter.Text = "Centering"
        Me.bttnAutoCenter.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnAutoCenter, "Auto-Centering")
        Me.bttnAutoCenter.UseVisualStyleBackColor = False
        '
        'bttnMinus
        '
        Me.bttnMinus.BackgroundImage = CType(resources.GetObject("bttnMinus.BackgroundImage"), System.Drawing.Image)
        Me.bttnMinus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttnMinus.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttnMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnMinus.Location = New System.Drawing.Point(6, 363)
        Me.bttnMinus.Name = "bttnMinus"
        Me.bttnMinus.Size = New System.Drawing.Size(64, 64)
        Me.bttnMinus.TabIndex = 121
        Me.bttnMinus.TabStop = False
        Me.bttnMinus.Tag = "Zoom Out"
        Me.bttnMinus.Text = "Zoom Out"
        Me.bttnMinus.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnMinus, "Zoom out")
        Me.bttnMinus.UseVisualStyleBackColor = True
        '
        'bttnPlus
        '
        Me.bttnPlus.BackgroundImage = CType(resources.GetObject("bttnPlus.BackgroundImage"), System.Drawing.Image)
        Me.bttnPlus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttnPlus.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttnPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnPlus.Location = New System.Drawing.Point(6, 289)
        Me.bttnPlus.Name = "bttnPlus"
        Me.bttnPlus.Size = New System.Drawing.Size(64, 64)
        Me.bttnPlus.TabIndex = 120
        Me.bttnPlus.TabStop = False
        Me.bttnPlus.Tag = "Zoom In"
        Me.bttnPlus.Text = "Zoom In"
        Me.bttnPlus.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnPlus, "Zoom in")
        Me.bttnPlus.UseVisualStyleBackColor = True
        '
        'bttnTrace
        '
        Me.bttnTrace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnTrace.BackgroundImage = CType(resources.GetObject("bttnTrace.BackgroundImage"), System.Drawing.Image)
        Me.bttnTrace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttnTrace.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttnTrace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnTrace.ForeColor = System.Drawing.Color.White
        Me.bttnTrace.Location = New System.Drawing.Point(6, 514)
        Me.bttnTrace.Name = "bttnTrace"
        Me.bttnTrace.Size = New System.Drawing.Size(64, 64)
        Me.bttnTrace.TabIndex = 119
        Me.bttnTrace.TabStop = False
        Me.bttnTrace.Tag = "Trace"
        Me.bttnTrace.Text = "Trace"
        Me.bttnTrace.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnTrace, "Toggle trace display")
        Me.bttnTrace.UseVisualStyleBackColor = True
        '
        'bttnClear
        '
        Me.bttnClear.BackgroundImage = CType(resources.GetObject("bttnClear.BackgroundImage"), System.Drawing.Image)
        Me.bttnClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttnClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnClear.Location = New System.Drawing.Point(6, 203)
        Me.bttnClear.Name = "bttnClear"
        Me.bttnClear.Size = New System.Drawing.Size(64, 64)
        Me.bttnClear.TabIndex = 118
        Me.bttnClear.TabStop = False
        Me.bttnClear.Tag = "Clear"
        Me.bttnClear.Text = "Clear"
        Me.bttnClear.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnClear, "Clear data")
        Me.bttnClear.UseVisualStyleBackColor = True
        '
        'bttnPause
        '
        Me.bttnPause.BackgroundImage = CType(resources.GetObject("bttnPause.BackgroundImage"), System.Drawing.Image)
        Me.bttnPause.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttnPause.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttnPause.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnPause.Location = New System.Drawing.Point(6, 137)
        Me.bttnPause.Name = "bttnPause"
        Me.bttnPause.Size = New System.Drawing.Size(64, 64)
        Me.bttnPause.TabIndex = 117
        Me.bttnPause.TabStop = False
        Me.bttnPause.Tag = "Pause"
        Me.bttnPause.Text = "Pause"
        Me.bttnPause.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnPause, "Pause data collection")
        Me.bttnPause.UseVisualStyleBackColor = True
        '
        'bttnRunSurvey
        '
        Me.bttnRunSurvey.BackColor = System.Drawing.Color.White
        Me.bttnRunSurvey.BackgroundImage = CType(resources.GetObject("bttnRunSurvey.BackgroundImage"), System.Drawing.Image)
        Me.bttnRunSurvey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttnRunSurvey.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttnRunSurvey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnRunSurvey.Location = New System.Drawing.Point(6, 5)
        Me.bttnRunSurvey.Name = "bttnRunSurvey"
        Me.bttnRunSurvey.Size = New System.Drawing.Size(64, 64)
        Me.bttnRunSurvey.TabIndex = 116
        Me.bttnRunSurvey.TabStop = False
        Me.bttnRunSurvey.Tag = "Scan"
        Me.bttnRunSurvey.Text = "Scan"
        Me.bttnRunSurvey.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnRunSurvey, "Start Scan Driving")
        Me.bttnRunSurvey.UseVisualStyleBackColor = False
        '
        'bttnRunSearch
        '
        Me.bttnRunSearch.BackColor = System.Drawing.Color.White
        Me.bttnRunSearch.BackgroundImage = CType(resources.GetObject("bttnRunSearch.BackgroundImage"), System.Drawing.Image)
        Me.bttnRunSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bttnRunSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bttnRunSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnRunSearch.Location = New System.Drawing.Point(5, 71)
        Me.bttnRunSearch.Name = "bttnRunSearch"
        Me.bttnRunSearch.Size = New System.Drawing.Size(64, 64)
        Me.bttnRunSearch.TabIndex = 123
        Me.bttnRunSearch.TabStop = False
        Me.bttnRunSearch.Tag = "Search"
        Me.bttnRunSearch.Text = "Search"
        Me.bttnRunSearch.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.bttnRunSearch, "Start data collection")
        Me.bttnRunSearch.UseVisualStyleBackColor = False
        '
        'TimerRecalcLocation
        '
        Me.TimerRecalcLocation.Interval = 250
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.bttnRunSearch)
        Me.Panel1.Controls.Add(Me.bttnAutoCenter)
        Me.Panel1.Controls.Add(Me.bttnMinus)
        Me.Panel1.Controls.Add(Me.bttnPlus)
        Me.Panel1.Controls.Add(Me.bttnTrace)
        Me.Panel1.Controls.Add(Me.bttnClear)
        Me.Panel1.Controls.Add(Me.bttnPause)
        Me.Panel1.Controls.Add(Me.bttnRunSurvey)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(177, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(87, 591)
        Me.Panel1.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.MenuBar
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ModeToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.menuDisabledMessage})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1146, 25)
        Me.MenuStrip1.TabIndex = 114
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenLogFileToolStripMenuItem, Me.SaveLogFileToolStripMenuItem, Me.ToolStripSeparator8, Me.CreateADriveRouteToolStripMenuItem, Me.ToolStripSeparator41, Me.ExportDriveLogToKMLToolStripMenuItem, Me.ImportLocationEstimateToolStripMenuItem, Me.ToolStripSeparator36, Me.CaptureScreenToolStripMenuItem, Me.FoldersToolStripMenuItem, Me.ToolStripSeparator16, Me.SaveCurrentSettingsToolStripMenuItem, Me.RecallSavedSettingsToolStripMenuItem, Me.RecentSettingsToolStripMenuItem, Me.ToolStripSeparator27, Me.SaveInstrumentSetupToolStripMenuItem, Me.RecallSetupOnSpectrumAnalyzerToolStripMenuItem, Me.ToolStripSeparator20, Me.ImportMachineLIcenseToolStripMenuItem, Me.toolStripSeparatorFixedProbeFile, Me.VisionMonitorSettingsToolStripMenuItem, Me.ToolStripSeparator28, Me.ExitToolStripMenuItem1})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(39, 21)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenLogFileToolStripMenuItem
        '
        Me.OpenLogFileToolStripMenuItem.Image = CType(resources.GetObject("OpenLogFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenLogFileToolStripMenuItem.Name = "OpenLogFileToolStripMenuItem"
        Me.OpenLogFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenLogFileToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.OpenLogFileToolStripMenuItem.Text = "Open Log File"
        '
        'SaveLogFileToolStripMenuItem
        '
        Me.SaveLogFileToolStripMenuItem.Image = CType(resources.GetObject("SaveLogFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveLogFileToolStripMenuItem.Name = "SaveLogFileToolStripMenuItem"
        Me.SaveLogFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveLogFileToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.SaveLogFileToolStripMenuItem.Text = "Save Log File"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(283, 6)
        Me.ToolStripSeparator8.Visible = False
        '
        'CreateADriveRouteToolStripMenuItem
        '
        Me.CreateADriveRouteToolStripMenuItem.Image = CType(resources.GetObject("CreateADriveRouteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CreateADriveRouteToolStripMenuItem.Name = "CreateADriveRouteToolStripMenuItem"
        Me.CreateADriveRouteToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.CreateADriveRouteToolStripMenuItem.Text = "Create a Drive Route"
        Me.CreateADriveRouteToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(283, 6)
        '
        'ExportDriveLogToKMLToolStripMenuItem
        '
        Me.ExportDriveLogToKMLToolStripMenuItem.Image = CType(resources.GetObject("ExportDriveLogToKMLToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportDriveLogToKMLToolStripMenuItem.Name = "ExportDriveLogToKMLToolStripMenuItem"
        Me.ExportDriveLogToKMLToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.ExportDriveLogToKMLToolStripMenuItem.Text = "Export Drive Log to KML"
        '
        'ImportLocationEstimateToolStripMenuItem
        '
        Me.ImportLocationEstimateToolStripMenuItem.Image = CType(resources.GetObject("ImportLocationEstimateToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportLocationEstimateToolStripMenuItem.Name = "ImportLocationEstimateToolStripMenuItem"
        Me.ImportLocationEstimateToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.ImportLocationEstimateToolStripMenuItem.Text = "Import Location Estimate"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(283, 6)
        '
        'CaptureScreenToolStripMenuItem
        '
        Me.CaptureScreenToolStripMenuItem.Image = CType(resources.GetObject("CaptureScreenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CaptureScreenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.CaptureScreenToolStripMenuItem.Name = "CaptureScreenToolStripMenuItem"
        Me.CaptureScreenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CaptureScreenToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.CaptureScreenToolStripMenuItem.Text = "Capture Screen"
        '
        'FoldersToolStripMenuItem
        '
        Me.FoldersToolStripMenuItem.Image = CType(resources.GetObject("FoldersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FoldersToolStripMenuItem.Name = "FoldersToolStripMenuItem"
        Me.FoldersToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.FoldersToolStripMenuItem.Text = "Screen Capture Folder"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(283, 6)
        '
        'SaveCurrentSettingsToolStripMenuItem
        '
        Me.SaveCurrentSettingsToolStripMenuItem.Image = CType(resources.GetObject("SaveCurrentSettingsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveCurrentSettingsToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.SaveCurrentSettingsToolStripMenuItem.Name = "SaveCurrentSettingsToolStripMenuItem"
        Me.SaveCurrentSettingsToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.SaveCurrentSettingsToolStripMenuItem.Text = "Save Current Settings"
        '
        'RecallSavedSettingsToolStripMenuItem
        '
        Me.RecallSavedSettingsToolStripMenuItem.Image = CType(resources.GetObject("RecallSavedSettingsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RecallSavedSettingsToolStripMenuItem.Name = "RecallSavedSettingsToolStripMenuItem"
        Me.RecallSavedSettingsToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.RecallSavedSettingsToolStripMenuItem.Text = "Recall Saved Settings"
        '
        'RecentSettingsToolStripMenuItem
        '
        Me.RecentSettingsToolStripMenuItem.Name = "RecentSettingsToolStripMenuItem"
        Me.RecentSettingsToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.RecentSettingsToolStripMenuItem.Text = "Recent Settings ..."
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(283, 6)
        '
        'SaveInstrumentSetupToolStripMenuItem
        '
        Me.SaveInstrumentSetupToolStripMenuItem.Image = CType(resources.GetObject("SaveInstrumentSetupToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveInstrumentSetupToolStripMenuItem.Name = "SaveInstrumentSetupToolStripMenuItem"
        Me.SaveInstrumentSetupToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.SaveInstrumentSetupToolStripMenuItem.Text = "Save Setup on Spectrum Analyzer"
        '
        'RecallSetupOnSpectrumAnalyzerToolStripMenuItem
        '
        Me.RecallSetupOnSpectrumAnalyzerToolStripMenuItem.Image = CType(resources.GetObject("RecallSetupOnSpectrumAnalyzerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RecallSetupOnSpectrumAnalyzerToolStripMenuItem.Name = "RecallSetupOnSpectrumAnalyzerToolStripMenuItem"
        Me.RecallSetupOnSpectrumAnalyzerToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.RecallSetupOnSpectrumAnalyzerToolStripMenuItem.Text = "Recall Setup on Spectrum Analyzer"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(283, 6)
        '
        'ImportMachineLIcenseToolStripMenuItem
        '
        Me.ImportMachineLIcenseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewLicensesToolStripMenuItem, Me.ToolStripSeparator19, Me.ImportMachineLIcensesToolStripMenuItem, Me.ExportLicensesToolStripMenuItem, Me.ToolStripSeparator21, Me.RetrieveNetworkLicenseToolStripMenuItem, Me.ReturnNetworkLicenseToolStripMenuItem, Me.ToolStripSeparator11, Me.LicenseServerSetupToolStripMenuItem})
        Me.ImportMachineLIcenseToolStripMenuItem.Image = CType(resources.GetObject("ImportMachineLIcenseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportMachineLIcenseToolStripMenuItem.Name = "ImportMachineLIcenseToolStripMenuItem"
        Me.ImportMachineLIcenseToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.ImportMachineLIcenseToolStripMenuItem.Text = "Licensing"
        '
        'ViewLicensesToolStripMenuItem
        '
        Me.ViewLicensesToolStripMenuItem.Image = CType(resources.GetObject("ViewLicensesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewLicensesToolStripMenuItem.Name = "ViewLicensesToolStripMenuItem"
        Me.ViewLicensesToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ViewLicensesToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.ViewLicensesToolStripMenuItem.Text = "View Licenses"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(274, 6)
        '
        'ImportMachineLIcensesToolStripMenuItem
        '
        Me.ImportMachineLIcensesToolStripMenuItem.Image = CType(resources.GetObject("ImportMachineLIcensesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportMachineLIcensesToolStripMenuItem.Name = "ImportMachineLIcensesToolStripMenuItem"
        Me.ImportMachineLIcensesToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.ImportMachineLIcensesToolStripMenuItem.Text = "Import Machine License(s)"
        '
        'ExportLicensesToolStripMenuItem
        '
        Me.ExportLicensesToolStripMenuItem.Image = CType(resources.GetObject("ExportLicensesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportLicensesToolStripMenuItem.Name = "ExportLicensesToolStripMenuItem"
        Me.ExportLicensesToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.ExportLicensesToolStripMenuItem.Text = "Export Licenses"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(274, 6)
        '
        'RetrieveNetworkLicenseToolStripMenuItem
        '
        Me.RetrieveNetworkLicenseToolStripMenuItem.Image = CType(resources.GetObject("RetrieveNetworkLicenseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RetrieveNetworkLicenseToolStripMenuItem.Name = "RetrieveNetworkLicenseToolStripMenuItem"
        Me.RetrieveNetworkLicenseToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.RetrieveNetworkLicenseToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.RetrieveNetworkLicenseToolStripMenuItem.Text = "Retrieve Network License"
        '
        'ReturnNetworkLicenseToolStripMenuItem
        '
        Me.ReturnNetworkLicenseToolStripMenuItem.Image = CType(resources.GetObject("ReturnNetworkLicenseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ReturnNetworkLicenseToolStripMenuItem.Name = "ReturnNetworkLicenseToolStripMenuItem"
        Me.ReturnNetworkLicenseToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.ReturnNetworkLicenseToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.ReturnNetworkLicenseToolStripMenuItem.Text = "Return Network License"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(274, 6)
        '
        'LicenseServerSetupToolStripMenuItem
        '
        Me.LicenseServerSetupToolStripMenuItem.Image = CType(resources.GetObject("LicenseServerSetupToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LicenseServerSetupToolStripMenuItem.Name = "LicenseServerSetupToolStripMenuItem"
        Me.LicenseServerSetupToolStripMenuItem.Size = New System.Drawing.Size(277, 30)
        Me.LicenseServerSetupToolStripMenuItem.Text = "License Server Setup"
        '
        'toolStripSeparatorFixedProbeFile
        '
        Me.toolStripSeparatorFixedProbeFile.Name = "toolStripSeparatorFixedProbeFile"
        Me.toolStripSeparatorFixedProbeFile.Size = New System.Drawing.Size(283, 6)
        Me.toolStripSeparatorFixedProbeFile.Visible = False
        '
        'VisionMonitorSettingsToolStripMenuItem
        '
        Me.VisionMonitorSettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatabaseHostNameToolStripMenuItem, Me.HostPortNumberToolStripMenuItem})
        Me.VisionMonitorSettingsToolStripMenuItem.Name = "VisionMonitorSettingsToolStripMenuItem"
        Me.VisionMonitorSettingsToolStripMenuItem.Size = New System.Drawing.Size(286, 30)
        Me.VisionMonitorSettingsToolStripMenuItem.Text = "Vision Monitor Settings"
        Me.VisionMonitorSettingsToolStripMenuItem.Visible = False
        '
        'DatabaseHostNameToolStripMenuItem
        '
        Me.DatabaseHostNameToolStripMenuItem.Name = "DatabaseHostNameToolStripMenuItem"
        Me.DatabaseHostNameToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.DatabaseHostNameToolStripMenuItem.Text = "Database Host Name"
        '
        'HostPortNumberToolStripMenuItem
        '
        Me.HostPortNumberToolStripMenuItem.Name = "HostPortNumberToolStripMenuItem"
        Me.HostPortNumberToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.HostPortNumberToolStripMenuItem.Text = "Host Port Number"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(283, 6)
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Image = CType(resources.GetObject("ExitToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(286, 30)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.MenuFontToolStripMenuItem, Me.ToolStripSeparator22, Me.GrowingBreadcrumbsToolStripMenuItem, Me.ToolStripSeparator23, Me.EstimationCircleToolStripMenuItem, Me.TemperaturePlotToolStripMenuItem, Me.ToolStripSeparator24, Me.AllowLevelAdjustmentToolStripMenuItem, Me.ToolStripSeparator25, Me.ShowCrossHairsToolStripMenuItem, Me.ToolStripSeparator26, Me.ShowLineEstimateToolStripMenuItem, Me.ToggleLineEstimateToolStripMenuItem, Me.ClearAllLineEstimatesToolStripMenuItem, Me.ToolStripSeparator40, Me.ClearLocationEstimateToolStripMenuItem, Me.ToolStripSeparator29, Me.GPSCoordinateFormatToolStripMenuItem, Me.ColorModeToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(47, 21)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.X32ToolStripMenuItem, Me.X64ToolStripMenuItem, Me.X96ToolStripMenuItem, Me.X128ToolStripMenuItem})
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(345, 30)
        Me.ToolStripMenuItem1.Text = "Button Size"
        '
        'X32ToolStripMenuItem
        '
        Me.X32ToolStripMenuItem.Name = "X32ToolStripMenuItem"
        Me.X32ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.X32ToolStripMenuItem.Text = "32 x 32"
        '
        'X64ToolStripMenuItem
        '
        Me.X64ToolStripMenuItem.Name = "X64ToolStripMenuItem"
        Me.X64ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.X64ToolStripMenuItem.Text = "64 x 64"
        '
        'X96ToolStripMenuItem
        '
        Me.X96ToolStripMenuItem.Name = "X96ToolStripMenuItem"
        Me.X96ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.X96ToolStripMenuItem.Text = "96 x 96"
        '
        'X128ToolStripMenuItem
        '
        Me.X128ToolStripMenuItem.Name = "X128ToolStripMenuItem"
        Me.X128ToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.X128ToolStripMenuItem.Text = "128 x 128"
        '
        'MenuFontToolStripMenuItem
        '
        Me.MenuFontToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FontSizeToolStripMenuItem9, Me.FontSizeToolStripMenuItem10, Me.FontSizeToolStripMenuItem11, Me.FontSizeToolStripMenuItem12, Me.FontSizeToolStripMenuItem14, Me.FontSizeToolStripMenuItem16})
        Me.MenuFontToolStripMenuItem.Image = CType(resources.GetObject("MenuFontToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MenuFontToolStripMenuItem.Name = "MenuFontToolStripMenuItem"
        Me.MenuFontToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.MenuFontToolStripMenuItem.Text = "Menu Font Size"
        '
        'FontSizeToolStripMenuItem9
        '
        Me.FontSizeToolStripMenuItem9.Name = "FontSizeToolStripMenuItem9"
        Me.FontSizeToolStripMenuItem9.Size = New System.Drawing.Size(90, 22)
        Me.FontSizeToolStripMenuItem9.Tag = "9"
        Me.FontSizeToolStripMenuItem9.Text = "9"
        '
        'FontSizeToolStripMenuItem10
        '
        Me.FontSizeToolStripMenuItem10.Name = "FontSizeToolStripMenuItem10"
        Me.FontSizeToolStripMenuItem10.Size = New System.Drawing.Size(90, 22)
        Me.FontSizeToolStripMenuItem10.Tag = "10"
        Me.FontSizeToolStripMenuItem10.Text = "10"
        '
        'FontSizeToolStripMenuItem11
        '
        Me.FontSizeToolStripMenuItem11.Name = "FontSizeToolStripMenuItem11"
        Me.FontSizeToolStripMenuItem11.Size = New System.Drawing.Size(90, 22)
        Me.FontSizeToolStripMenuItem11.Tag = "11"
        Me.FontSizeToolStripMenuItem11.Text = "11"
        '
        'FontSizeToolStripMenuItem12
        '
        Me.FontSizeToolStripMenuItem12.Name = "FontSizeToolStripMenuItem12"
        Me.FontSizeToolStripMenuItem12.Size = New System.Drawing.Size(90, 22)
        Me.FontSizeToolStripMenuItem12.Tag = "12"
        Me.FontSizeToolStripMenuItem12.Text = "12"
        '
        'FontSizeToolStripMenuItem14
        '
        Me.FontSizeToolStripMenuItem14.Name = "FontSizeToolStripMenuItem14"
        Me.FontSizeToolStripMenuItem14.Size = New System.Drawing.Size(90, 22)
        Me.FontSizeToolStripMenuItem14.Tag = "14"
        Me.FontSizeToolStripMenuItem14.Text = "14"
        '
        'FontSizeToolStripMenuItem16
        '
        Me.FontSizeToolStripMenuItem16.Name = "FontSizeToolStripMenuItem16"
        Me.FontSizeToolStripMenuItem16.Size = New System.Drawing.Size(90, 22)
        Me.FontSizeToolStripMenuItem16.Tag = "16"
        Me.FontSizeToolStripMenuItem16.Text = "16"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(342, 6)
        '
        'GrowingBreadcrumbsToolStripMenuItem
        '
        Me.GrowingBreadcrumbsToolStripMenuItem.Name = "GrowingBreadcrumbsToolStripMenuItem"
        Me.GrowingBreadcrumbsToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.GrowingBreadcrumbsToolStripMenuItem.Text = "Growing Breadcrumbs"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(342, 6)
        '
        'EstimationCircleToolStripMenuItem
        '
        Me.EstimationCircleToolStripMenuItem.Name = "EstimationCircleToolStripMenuItem"
        Me.EstimationCircleToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.EstimationCircleToolStripMenuItem.Text = "Estimation Circle"
        '
        'TemperaturePlotToolStripMenuItem
        '
        Me.TemperaturePlotToolStripMenuItem.Name = "TemperaturePlotToolStripMenuItem"
        Me.TemperaturePlotToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.TemperaturePlotToolStripMenuItem.Text = "Heat Map"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(342, 6)
        '
        'AllowLevelAdjustmentToolStripMenuItem
        '
        Me.AllowLevelAdjustmentToolStripMenuItem.Name = "AllowLevelAdjustmentToolStripMenuItem"
        Me.AllowLevelAdjustmentToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.AllowLevelAdjustmentToolStripMenuItem.Text = "Allow Level Adjustment"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(342, 6)
        '
        'ShowCrossHairsToolStripMenuItem
        '
        Me.ShowCrossHairsToolStripMenuItem.Name = "ShowCrossHairsToolStripMenuItem"
        Me.ShowCrossHairsToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.ShowCrossHairsToolStripMenuItem.Text = "Show Cross Hairs"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(342, 6)
        '
        'ShowLineEstimateToolStripMenuItem
        '
        Me.ShowLineEstimateToolStripMenuItem.Name = "ShowLineEstimateToolStripMenuItem"
        Me.ShowLineEstimateToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.ShowLineEstimateToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.ShowLineEstimateToolStripMenuItem.Text = "Show Line Estimates"
        '
        'ToggleLineEstimateToolStripMenuItem
        '
        Me.ToggleLineEstimateToolStripMenuItem.Name = "ToggleLineEstimateToolStripMenuItem"
        Me.ToggleLineEstimateToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.ToggleLineEstimateToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.ToggleLineEstimateToolStripMenuItem.Text = "Toggle Current Line Estimate"
        '
        'ClearAllLineEstimatesToolStripMenuItem
        '
        Me.ClearAllLineEstimatesToolStripMenuItem.Name = "ClearAllLineEstimatesToolStripMenuItem"
        Me.ClearAllLineEstimatesToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.ClearAllLineEstimatesToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.ClearAllLineEstimatesToolStripMenuItem.Text = "Clear All Line Estimates"
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(342, 6)
        '
        'ClearLocationEstimateToolStripMenuItem
        '
        Me.ClearLocationEstimateToolStripMenuItem.Name = "ClearLocationEstimateToolStripMenuItem"
        Me.ClearLocationEstimateToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.ClearLocationEstimateToolStripMenuItem.Text = "Clear Location Estimate  (Imported or TDOA)"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(342, 6)
        '
        'GPSCoordinateFormatToolStripMenuItem
        '
        Me.GPSCoordinateFormatToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DecimalToolStripMenuItem, Me.DegreesMinutesSecondsToolStripMenuItem})
        Me.GPSCoordinateFormatToolStripMenuItem.Name = "GPSCoordinateFormatToolStripMenuItem"
        Me.GPSCoordinateFormatToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.GPSCoordinateFormatToolStripMenuItem.Text = "GPS Coordinate Format"
        '
        'DecimalToolStripMenuItem
        '
        Me.DecimalToolStripMenuItem.Name = "DecimalToolStripMenuItem"
        Me.DecimalToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.DecimalToolStripMenuItem.Text = "Decimal"
        '
        'DegreesMinutesSecondsToolStripMenuItem
        '
        Me.DegreesMinutesSecondsToolStripMenuItem.Name = "DegreesMinutesSecondsToolStripMenuItem"
        Me.DegreesMinutesSecondsToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.DegreesMinutesSecondsToolStripMenuItem.Text = "Degrees, Minutes, Seconds"
        '
        'ColorModeToolStripMenuItem
        '
        Me.ColorModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MapColorsToolStripMenuItem, Me.EstimationCircleToolStripMenuItem1, Me.BaseStationIconsToolStripMenuItem})
        Me.ColorModeToolStripMenuItem.Name = "ColorModeToolStripMenuItem"
        Me.ColorModeToolStripMenuItem.Size = New System.Drawing.Size(345, 30)
        Me.ColorModeToolStripMenuItem.Text = "Color Mode"
        '
        'MapColorsToolStripMenuItem
        '
        Me.MapColorsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullColorToolStripMenuItem, Me.ReducedColorToolStripMenuItem})
        Me.MapColorsToolStripMenuItem.Name = "MapColorsToolStripMenuItem"
        Me.MapColorsToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.MapColorsToolStripMenuItem.Text = "Map Colors (Google Maps)"
        '
        'FullColorToolStripMenuItem
        '
        Me.FullColorToolStripMenuItem.Name = "FullColorToolStripMenuItem"
        Me.FullColorToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.FullColorToolStripMenuItem.Text = "Full Color"
        '
        'ReducedColorToolStripMenuItem
        '
        Me.ReducedColorToolStripMenuItem.Name = "ReducedColorToolStripMenuItem"
        Me.ReducedColorToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.ReducedColorToolStripMenuItem.Text = "Reduced Color"
        '
        'EstimationCircleToolStripMenuItem1
        '
        Me.EstimationCircleToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RedGreenToolStripMenuItem, Me.BlueYellowToolStripMenuItem, Me.WhiteBlackToolStripMenuItem, Me.ToolStripSeparator35, Me.TransparencyToolStripMenuItem})
        Me.EstimationCircleToolStripMenuItem1.Name = "EstimationCircleToolStripMenuItem1"
        Me.EstimationCircleToolStripMenuItem1.Size = New System.Drawing.Size(237, 22)
        Me.EstimationCircleToolStripMenuItem1.Text = "Estimation Circle"
        '
        'RedGreenToolStripMenuItem
        '
        Me.RedGreenToolStripMenuItem.Name = "RedGreenToolStripMenuItem"
        Me.RedGreenToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.RedGreenToolStripMenuItem.Text = "Green\Red"
        '
        'BlueYellowToolStripMenuItem
        '
        Me.BlueYellowToolStripMenuItem.Name = "BlueYellowToolStripMenuItem"
        Me.BlueYellowToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.BlueYellowToolStripMenuItem.Text = "Blue\Yellow"
        '
        'WhiteBlackToolStripMenuItem
        '
        Me.WhiteBlackToolStripMenuItem.Name = "WhiteBlackToolStripMenuItem"
        Me.WhiteBlackToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.WhiteBlackToolStripMenuItem.Text = "Black\White"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(242, 6)
        '
        'TransparencyToolStripMenuItem
        '
        Me.TransparencyToolStripMenuItem.Name = "TransparencyToolStripMenuItem"
        Me.TransparencyToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.TransparencyToolStripMenuItem.Text = "High Contrast (Transparency)"
        '
        'BaseStationIconsToolStripMenuItem
        '
        Me.BaseStationIconsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AquamarineToolStripMenuItem, Me.GreenToolStripMenuItem, Me.OrangeToolStripMenuItem, Me.IndianRedToolStripMenuItem, Me.SteelBlueToolStripMenuItem, Me.TanToolStripMenuItem, Me.YellowToolStripMenuItem})
        Me.BaseStationIconsToolStripMenuItem.Name = "BaseStationIconsToolStripMenuItem"
        Me.BaseStationIconsToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.BaseStationIconsToolStripMenuItem.Text = "Base Station Icons"
        '
        'AquamarineToolStripMenuItem
        '
        Me.AquamarineToolStripMenuItem.BackColor = System.Drawing.Color.Aquamarine
        Me.AquamarineToolStripMenuItem.Name = "AquamarineToolStripMenuItem"
        Me.AquamarineToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.AquamarineToolStripMenuItem.Tag = ""
        Me.AquamarineToolStripMenuItem.Text = "Aquamarine"
        '
        'GreenToolStripMenuItem
        '
        Me.GreenToolStripMenuItem.BackColor = System.Drawing.Color.LightGreen
        Me.GreenToolStripMenuItem.Name = "GreenToolStripMenuItem"
        Me.GreenToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.GreenToolStripMenuItem.Tag = ""
        Me.GreenToolStripMenuItem.Text = "Green"
        '
        'OrangeToolStripMenuItem
        '
        Me.OrangeToolStripMenuItem.BackColor = System.Drawing.Color.Orange
        Me.OrangeToolStripMenuItem.Name = "OrangeToolStripMenuItem"
        Me.OrangeToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.OrangeToolStripMenuItem.Tag = ""
        Me.OrangeToolStripMenuItem.Text = "Orange"
        '
        'IndianRedToolStripMenuItem
        '
        Me.IndianRedToolStripMenuItem.BackColor = System.Drawing.Color.Tomato
        Me.IndianRedToolStripMenuItem.Name = "IndianRedToolStripMenuItem"
        Me.IndianRedToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.IndianRedToolStripMenuItem.Text = "Red"
        '
        'SteelBlueToolStripMenuItem
        '
        Me.SteelBlueToolStripMenuItem.BackColor = System.Drawing.Color.SteelBlue
        Me.SteelBlueToolStripMenuItem.Name = "SteelBlueToolStripMenuItem"
        Me.SteelBlueToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SteelBlueToolStripMenuItem.Tag = ""
        Me.SteelBlueToolStripMenuItem.Text = "Blue"
        '
        'TanToolStripMenuItem
        '
        Me.TanToolStripMenuItem.BackColor = System.Drawing.Color.Tan
        Me.TanToolStripMenuItem.Name = "TanToolStripMenuItem"
        Me.TanToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.TanToolStripMenuItem.Tag = ""
        Me.TanToolStripMenuItem.Text = "Tan"
        '
        'YellowToolStripMenuItem
        '
        Me.YellowToolStripMenuItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.YellowToolStripMenuItem.Name = "YellowToolStripMenuItem"
        Me.YellowToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.YellowToolStripMenuItem.Tag = ""
        Me.YellowToolStripMenuItem.Text = "Yellow"
        '
        'ModeToolStripMenuItem
        '
        Me.ModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScanDrivingToolStripMenuItem, Me.ToolStripSeparator33, Me.SingleEmitterToolStripMenuItem, Me.MultipleEmitterToolStripMenuItem, Me.SpectrumClearingToolStripMenuItem, Me.toolStripSeparatorFixedProbe, Me.FixedProbeLocatorToolStripMenuItem, Me.ToolStripSeparator37, Me.TDOAToolStripMenuItem, Me.ToolStripSeparator43, Me.LocateFrequencyHopperToolStripMenuItem})
        Me.ModeToolStripMenuItem.Name = "ModeToolStripMenuItem"
        Me.ModeToolStripMenuItem.Size = New System.Drawing.Size(55, 21)
        Me.ModeToolStripMenuItem.Text = "Mode"
        '
        'ScanDrivingToolStripMenuItem
        '
        Me.ScanDrivingToolStripMenuItem.Name = "ScanDrivingToolStripMenuItem"
        Me.ScanDrivingToolStripMenuItem.Size = New System.Drawing.Size(361, 22)
        Me.ScanDrivingToolStripMenuItem.Text = "Scan Driving (Initial perimeter survery)"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(358, 6)
        '
        'SingleEmitterToolStripMenuItem
        '
        Me.SingleEmitterToolStripMenuItem.Name = "SingleEmitterToolStripMenuItem"
        Me.SingleEmitterToolStripMenuItem.Size = New System.Drawing.Size(361, 22)
        Me.SingleEmitterToolStripMenuItem.Text = "Spot Driving: Single Emitter (Standard operation)"
        '
        'MultipleEmitterToolStripMenuItem
        '
        Me.MultipleEmitterToolStripMenuItem.Name = "MultipleEmitterToolStripMenuItem"
        Me.MultipleEmitterToolStripMenuItem.Size = New System.Drawing.Size(361, 22)
        Me.MultipleEmitterToolStripMenuItem.Text = "Multiple Emitter"
        '
        'SpectrumClearingToolStripMenuItem
        '
        Me.SpectrumClearingToolStripMenuItem.Name = "SpectrumClearingToolStripMenuItem"
        Me.SpectrumClearingToolStripMenuItem.Size = New System.Drawing.Size(361, 22)
        Me.SpectrumClearingToolStripMenuItem.Text = "Spectrum Clearing"
        '
        'toolStripSeparatorFixedProbe
        '
        Me.toolStripSeparatorFixedProbe.Name = "toolStripSeparatorFixedProbe"
        Me.toolStripSeparatorFixedProbe.Size = New System.Drawing.Size(358, 6)
        '
        'FixedProbeLocatorToolStripMenuItem
        '
        Me.FixedProbeLocatorToolStripMenuItem.Name = "FixedProbeLocatorToolStripMenuItem"
        Me.FixedProbeLocatorToolStripMenuItem.Size = New System.Drawing.Size(361, 22)
        Me.FixedProbeLocatorToolStripMenuItem.Text = "Fixed Probe Locator"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(358, 6)
        '
        'TDOAToolStripMenuItem
        '
        Me.TDOAToolStripMenuItem.Name = "TDOAToolStripMenuItem"
        Me.TDOAToolStripMenuItem.Size = New System.Drawing.Size(361, 22)
        Me.TDOAToolStripMenuItem.Text = "Time Difference of Arrival"
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New System.Drawing.Size(358, 6)
        Me.ToolStripSeparator43.Visible = False
        '
        'LocateFrequencyHopperToolStripMenuItem
        '
        Me.LocateFrequencyHopperToolStripMenuItem.Name = "LocateFrequencyHopperToolStripMenuItem"
        Me.LocateFrequencyHopperToolStripMenuItem.Size = New System.Drawing.Size(361, 22)
        Me.LocateFrequencyHopperToolStripMenuItem.Text = "Locate Frequency Hopper"
        Me.LocateFrequencyHopperToolStripMenuItem.Visible = False
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MapSourceToolStripMenuItem, Me.ToolStripSeparator34, Me.ConnectionModeToolStripMenuItem, Me.GPSConfigurationToolStripMenuItem, Me.PowerDetectionModeToolStripMenuItem, Me.ToolStripSeparator10, Me.ShowButtonCaptionsToolStripMenuItem, Me.ToolStripSeparator2, Me.AudioTonesToolStripMenuItem, Me.AudioPromptsToolStripMenuItem, Me.VoiceSelectionToolStripMenuItem, Me.ToolStripSeparator4, Me.MinMaxHoldToolStripMenuItem, Me.SquelchLimitOffToolStripMenuItem, Me.ToolStripSeparator12, Me.SensitiityToolStripMenuItem, Me.ToolStripSeparator1, Me.SearchGridWidthToolStripMenuItem, Me.ToolStripSeparator3, Me.LogDataWhileStopedToolStripMenuItem})
        Me.SettingsToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(66, 21)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'MapSourceToolStripMenuItem
        '
        Me.MapSourceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GoogleMapsInternetConnectionRequiredToolStripMenuItem, Me.ToolStripSeparator32, Me.BaiduMapsToolStripMenuItem, Me.ToolStripSeparator18, Me.OpenSourceMapsUserProvidedToolStripMenuItem, Me.ShowCurrentOSMMapToolStripMenuItem, Me.RecentlyUsedMapFilesToolStripMenuItem, Me.ToolStripSeparator17, Me.OpenMapImageFileToolStripMenuItem, Me.InstalledMapImageFilesToolStripMenuItem, Me.ToolStripSeparator42, Me.ImportBaseStationsOpenSourceOnlyToolStripMenuItem, Me.ViewBaseStationsOnMapIfPresentToolStripMenuItem})
        Me.MapSourceToolStripMenuItem.Image = CType(resources.GetObject("MapSourceToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MapSourceToolStripMenuItem.Name = "MapSourceToolStripMenuItem"
        Me.MapSourceToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.MapSourceToolStripMenuItem.Text = "Map Source"
        '
        'GoogleMapsInternetConnectionRequiredToolStripMenuItem
        '
        Me.GoogleMapsInternetConnectionRequiredToolStripMenuItem.Image = CType(resources.GetObject("GoogleMapsInternetConnectionRequiredToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GoogleMapsInternetConnectionRequiredToolStripMenuItem.Name = "GoogleMapsInternetConnectionRequiredToolStripMenuItem"
        Me.GoogleMapsInternetConnectionRequiredToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.GoogleMapsInternetConnectionRequiredToolStripMenuItem.Text = "Google Maps (Internet connection required)"
        Me.GoogleMapsInternetConnectionRequiredToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(338, 6)
        Me.ToolStripSeparator32.Visible = False
        '
        'BaiduMapsToolStripMenuItem
        '
        Me.BaiduMapsToolStripMenuItem.Image = CType(resources.GetObject("BaiduMapsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BaiduMapsToolStripMenuItem.Name = "BaiduMapsToolStripMenuItem"
        Me.BaiduMapsToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.BaiduMapsToolStripMenuItem.Text = "Baidu Maps (Internet connection required)"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(338, 6)
        '
        'OpenSourceMapsUserProvidedToolStripMenuItem
        '
        Me.OpenSourceMapsUserProvidedToolStripMenuItem.Image = CType(resources.GetObject("OpenSourceMapsUserProvidedToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenSourceMapsUserProvidedToolStripMenuItem.Name = "OpenSourceMapsUserProvidedToolStripMenuItem"
        Me.OpenSourceMapsUserProvidedToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.OpenSourceMapsUserProvidedToolStripMenuItem.Text = "Open Source Maps (User provided)"
        '
        'ShowCurrentOSMMapToolStripMenuItem
        '
        Me.ShowCurrentOSMMapToolStripMenuItem.Image = CType(resources.GetObject("ShowCurrentOSMMapToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ShowCurrentOSMMapToolStripMenuItem.Name = "ShowCurrentOSMMapToolStripMenuItem"
        Me.ShowCurrentOSMMapToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.ShowCurrentOSMMapToolStripMenuItem.Text = "Show Current OSM Map (none)"
        '
        'RecentlyUsedMapFilesToolStripMenuItem
        '
        Me.RecentlyUsedMapFilesToolStripMenuItem.Image = CType(resources.GetObject("RecentlyUsedMapFilesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RecentlyUsedMapFilesToolStripMenuItem.Name = "RecentlyUsedMapFilesToolStripMenuItem"
        Me.RecentlyUsedMapFilesToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.RecentlyUsedMapFilesToolStripMenuItem.Text = "Installed Map Files"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(338, 6)
        '
        'OpenMapImageFileToolStripMenuItem
        '
        Me.OpenMapImageFileToolStripMenuItem.Image = CType(resources.GetObject("OpenMapImageFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenMapImageFileToolStripMenuItem.Name = "OpenMapImageFileToolStripMenuItem"
        Me.OpenMapImageFileToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.OpenMapImageFileToolStripMenuItem.Text = "Open Map Image File (User provided)"
        '
        'InstalledMapImageFilesToolStripMenuItem
        '
        Me.InstalledMapImageFilesToolStripMenuItem.Image = CType(resources.GetObject("InstalledMapImageFilesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InstalledMapImageFilesToolStripMenuItem.Name = "InstalledMapImageFilesToolStripMenuItem"
        Me.InstalledMapImageFilesToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.InstalledMapImageFilesToolStripMenuItem.Text = "Installed Map Image Files"
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(338, 6)
        '
        'ImportBaseStationsOpenSourceOnlyToolStripMenuItem
        '
        Me.ImportBaseStationsOpenSourceOnlyToolStripMenuItem.Image = CType(resources.GetObject("ImportBaseStationsOpenSourceOnlyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportBaseStationsOpenSourceOnlyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.ImportBaseStationsOpenSourceOnlyToolStripMenuItem.Name = "ImportBaseStationsOpenSourceOnlyToolStripMenuItem"
        Me.ImportBaseStationsOpenSourceOnlyToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.ImportBaseStationsOpenSourceOnlyToolStripMenuItem.Text = "Import Base Stations (Open Source only)"
        '
        'ViewBaseStationsOnMapIfPresentToolStripMenuItem
        '
        Me.ViewBaseStationsOnMapIfPresentToolStripMenuItem.Image = CType(resources.GetObject("ViewBaseStationsOnMapIfPresentToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewBaseStationsOnMapIfPresentToolStripMenuItem.Name = "ViewBaseStationsOnMapIfPresentToolStripMenuItem"
        Me.ViewBaseStationsOnMapIfPresentToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.ViewBaseStationsOnMapIfPresentToolStripMenuItem.Text = "View Base Stations on Map if Present"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(258, 6)
        '
        'ConnectionModeToolStripMenuItem
        '
        Me.ConnectionModeToolStripMenuItem.Image = CType(resources.GetObject("ConnectionModeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConnectionModeToolStripMenuItem.Name = "ConnectionModeToolStripMenuItem"
        Me.ConnectionModeToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.ConnectionModeToolStripMenuItem.Text = "Spectrum Analyzer Connection"
        '
        'GPSConfigurationToolStripMenuItem
        '
        Me.GPSConfigurationToolStripMenuItem.Image = CType(resources.GetObject("GPSConfigurationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GPSConfigurationToolStripMenuItem.Name = "GPSConfigurationToolStripMenuItem"
        Me.GPSConfigurationToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.GPSConfigurationToolStripMenuItem.Text = "GPS Configuration"
        '
        'PowerDetectionModeToolStripMenuItem
        '
        Me.PowerDetectionModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChannelPowerdBmToolStripMenuItem, Me.ToolStripSeparator44, Me.FluxDensitydBmToolStripMenuItem, Me.FluxDensitydBWToolStripMenuItem})
        Me.PowerDetectionModeToolStripMenuItem.Image = CType(resources.GetObject("PowerDetectionModeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PowerDetectionModeToolStripMenuItem.Name = "PowerDetectionModeToolStripMenuItem"
        Me.PowerDetectionModeToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.PowerDetectionModeToolStripMenuItem.Text = "Power Detection Mode"
        '
        'ChannelPowerdBmToolStripMenuItem
        '
        Me.ChannelPowerdBmToolStripMenuItem.Name = "ChannelPowerdBmToolStripMenuItem"
        Me.ChannelPowerdBmToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.ChannelPowerdBmToolStripMenuItem.Tag = "0"
        Me.ChannelPowerdBmToolStripMenuItem.Text = "Channel Power (dBm)"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(233, 6)
        '
        'FluxDensitydBmToolStripMenuItem
        '
        Me.FluxDensitydBmToolStripMenuItem.Name = "FluxDensitydBmToolStripMenuItem"
        Me.FluxDensitydBmToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.FluxDensitydBmToolStripMenuItem.Tag = "1"
        Me.FluxDensitydBmToolStripMenuItem.Text = "Flux Density (dBm/m²/MHz)"
        '
        'FluxDensitydBWToolStripMenuItem
        '
        Me.FluxDensitydBWToolStripMenuItem.Name = "FluxDensitydBWToolStripMenuItem"
        Me.FluxDensitydBWToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.FluxDensitydBWToolStripMenuItem.Tag = "2"
        Me.FluxDensitydBWToolStripMenuItem.Text = "Flux Density (dBW/m²/MHz)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(258, 6)
        '
        'ShowButtonCaptionsToolStripMenuItem
        '
        Me.ShowButtonCaptionsToolStripMenuItem.Image = CType(resources.GetObject("ShowButtonCaptionsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ShowButtonCaptionsToolStripMenuItem.Name = "ShowButtonCaptionsToolStripMenuItem"
        Me.ShowButtonCaptionsToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.ShowButtonCaptionsToolStripMenuItem.Text = "Voice Recognition"
        Me.ShowButtonCaptionsToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(258, 6)
        Me.ToolStripSeparator2.Visible = False
        '
        'AudioTonesToolStripMenuItem
        '
        Me.AudioTonesToolStripMenuItem.Image = CType(resources.GetObject("AudioTonesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AudioTonesToolStripMenuItem.Name = "AudioTonesToolStripMenuItem"
        Me.AudioTonesToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.AudioTonesToolStripMenuItem.Text = "Audio Tones"
        '
        'AudioPromptsToolStripMenuItem
        '
        Me.AudioPromptsToolStripMenuItem.Image = CType(resources.GetObject("AudioPromptsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AudioPromptsToolStripMenuItem.Name = "AudioPromptsToolStripMenuItem"
        Me.AudioPromptsToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.AudioPromptsToolStripMenuItem.Text = "Voice Prompts"
        '
        'VoiceSelectionToolStripMenuItem
        '
        Me.VoiceSelectionToolStripMenuItem.Name = "VoiceSelectionToolStripMenuItem"
        Me.VoiceSelectionToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.VoiceSelectionToolStripMenuItem.Text = "Voice Selection"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(258, 6)
        '
        'MinMaxHoldToolStripMenuItem
        '
        Me.MinMaxHoldToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoneToolStripMenuItem, Me.ToolStripSeparator5, Me.MinHoldToolStripMenuItem, Me.MaxHoldToolStripMenuItem})
        Me.MinMaxHoldToolStripMenuItem.Name = "MinMaxHoldToolStripMenuItem"
        Me.MinMaxHoldToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.MinMaxHoldToolStripMenuItem.Text = "Min/Max Hold"
        '
        'NoneToolStripMenuItem
        '
        Me.NoneToolStripMenuItem.Checked = True
        Me.NoneToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NoneToolStripMenuItem.Name = "NoneToolStripMenuItem"
        Me.NoneToolStripMenuItem.Size = New System.Drawing.Size(163, 30)
        Me.NoneToolStripMenuItem.Text = "Normal Trace"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(160, 6)
        '
        'MinHoldToolStripMenuItem
        '
        Me.MinHoldToolStripMenuItem.Image = CType(resources.GetObject("MinHoldToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MinHoldToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.MinHoldToolStripMenuItem.Name = "MinHoldToolStripMenuItem"
        Me.MinHoldToolStripMenuItem.Size = New System.Drawing.Size(163, 30)
        Me.MinHoldToolStripMenuItem.Text = "Min Hold"
        '
        'MaxHoldToolStripMenuItem
        '
        Me.MaxHoldToolStripMenuItem.Image = CType(resources.GetObject("MaxHoldToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MaxHoldToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.MaxHoldToolStripMenuItem.Name = "MaxHoldToolStripMenuItem"
        Me.MaxHoldToolStripMenuItem.Size = New System.Drawing.Size(163, 30)
        Me.MaxHoldToolStripMenuItem.Text = "Max Hold"
        '
        'SquelchLimitOffToolStripMenuItem
        '
        Me.SquelchLimitOffToolStripMenuItem.Image = CType(resources.GetObject("SquelchLimitOffToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SquelchLimitOffToolStripMenuItem.Name = "SquelchLimitOffToolStripMenuItem"
        Me.SquelchLimitOffToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.SquelchLimitOffToolStripMenuItem.Tag = "Squelch Limit"
        Me.SquelchLimitOffToolStripMenuItem.Text = "Squelch Limit (Off)"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(258, 6)
        '
        'SensitiityToolStripMenuItem
        '
        Me.SensitiityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TurnSensitivityOffToolStripMenuItem, Me.ToolStripSeparator14, Me.RuralToolStripMenuItem, Me.SemiruralToolStripMenuItem, Me.SuburbanToolStripMenuItem, Me.SemiurbanToolStripMenuItem, Me.UrbanToolStripMenuItem, Me.ToolStripSeparator15, Me.PeakDetectionThresholdToolStripMenuItem})
        Me.SensitiityToolStripMenuItem.Name = "SensitiityToolStripMenuItem"
        Me.SensitiityToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.SensitiityToolStripMenuItem.Text = "Sensitivity"
        '
        'TurnSensitivityOffToolStripMenuItem
        '
        Me.TurnSensitivityOffToolStripMenuItem.Image = CType(resources.GetObject("TurnSensitivityOffToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TurnSensitivityOffToolStripMenuItem.Name = "TurnSensitivityOffToolStripMenuItem"
        Me.TurnSensitivityOffToolStripMenuItem.Size = New System.Drawing.Size(256, 30)
        Me.TurnSensitivityOffToolStripMenuItem.Tag = "0"
        Me.TurnSensitivityOffToolStripMenuItem.Text = "Full Sensitivity (No Averaging)"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(253, 6)
        '
        'RuralToolStripMenuItem
        '
        Me.RuralToolStripMenuItem.Image = CType(resources.GetObject("RuralToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RuralToolStripMenuItem.Name = "RuralToolStripMenuItem"
        Me.RuralToolStripMenuItem.Size = New System.Drawing.Size(256, 30)
        Me.RuralToolStripMenuItem.Tag = "1"
        Me.RuralToolStripMenuItem.Text = "Rural (High sensitivity)"
        '
        'SemiruralToolStripMenuItem
        '
        Me.SemiruralToolStripMenuItem.Image = CType(resources.GetObject("SemiruralToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SemiruralToolStripMenuItem.Name = "SemiruralToolStripMenuItem"
        Me.SemiruralToolStripMenuItem.Size = New System.Drawing.Size(256, 30)
        Me.SemiruralToolStripMenuItem.Tag = "2"
        Me.SemiruralToolStripMenuItem.Text = "Light Suburban"
        '
        'SuburbanToolStripMenuItem
        '
        Me.SuburbanToolStripMenuItem.Checked = True
        Me.SuburbanToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SuburbanToolStripMenuItem.Image = CType(resources.GetObject("SuburbanToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SuburbanToolStripMenuItem.Name = "SuburbanToolStripMenuItem"
        Me.SuburbanToolStripMenuItem.Size = New System.Drawing.Size(256, 30)
        Me.SuburbanToolStripMenuItem.Tag = "3"
        Me.SuburbanToolStripMenuItem.Text = "Suburban"
        '
        'SemiurbanToolStripMenuItem
        '
        Me.SemiurbanToolStripMenuItem.Image = CType(resources.GetObject("SemiurbanToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SemiurbanToolStripMenuItem.Name = "SemiurbanToolStripMenuItem"
        Me.SemiurbanToolStripMenuItem.Size = New System.Drawing.Size(256, 30)
        Me.SemiurbanToolStripMenuItem.Tag = "4"
        Me.SemiurbanToolStripMenuItem.Text = "Urban"
        '
        'UrbanToolStripMenuItem
        '
        Me.UrbanToolStripMenuItem.Image = CType(resources.GetObject("UrbanToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UrbanToolStripMenuItem.Name = "UrbanToolStripMenuItem"
        Me.UrbanToolStripMenuItem.Size = New System.Drawing.Size(256, 30)
        Me.UrbanToolStripMenuItem.Tag = "5"
        Me.UrbanToolStripMenuItem.Text = "Dense Urban (Low sensitivity)"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(253, 6)
        '
        'PeakDetectionThresholdToolStripMenuItem
        '
        Me.PeakDetectionThresholdToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LowToolStripMenuItem, Me.MediumToolStripMenuItem, Me.HighToolStripMenuItem})
        Me.PeakDetectionThresholdToolStripMenuItem.Name = "PeakDetectionThresholdToolStripMenuItem"
        Me.PeakDetectionThresholdToolStripMenuItem.Size = New System.Drawing.Size(256, 30)
        Me.PeakDetectionThresholdToolStripMenuItem.Text = "Peak Detection Threshold"
        '
        'LowToolStripMenuItem
        '
        Me.LowToolStripMenuItem.Name = "LowToolStripMenuItem"
        Me.LowToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.LowToolStripMenuItem.Tag = "0"
        Me.LowToolStripMenuItem.Text = "Low "
        '
        'MediumToolStripMenuItem
        '
        Me.MediumToolStripMenuItem.Name = "MediumToolStripMenuItem"
        Me.MediumToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.MediumToolStripMenuItem.Tag = "1"
        Me.MediumToolStripMenuItem.Text = "Medium"
        '
        'HighToolStripMenuItem
        '
        Me.HighToolStripMenuItem.Name = "HighToolStripMenuItem"
        Me.HighToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.HighToolStripMenuItem.Tag = "2"
        Me.HighToolStripMenuItem.Text = "High"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(258, 6)
        '
        'SearchGridWidthToolStripMenuItem
        '
        Me.SearchGridWidthToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KilometersToolStripMenuItem4, Me.KilometersToolStripMenuItem8, Me.KilometersToolStripMenuItem16, Me.KilometersToolStripMenuItem32})
        Me.SearchGridWidthToolStripMenuItem.Name = "SearchGridWidthToolStripMenuItem"
        Me.SearchGridWidthToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.SearchGridWidthToolStripMenuItem.Text = "Search Grid Width"
        '
        'KilometersToolStripMenuItem4
        '
        Me.KilometersToolStripMenuItem4.Name = "KilometersToolStripMenuItem4"
        Me.KilometersToolStripMenuItem4.Size = New System.Drawing.Size(156, 22)
        Me.KilometersToolStripMenuItem4.Text = "4 Kilometers"
        '
        'KilometersToolStripMenuItem8
        '
        Me.KilometersToolStripMenuItem8.Name = "KilometersToolStripMenuItem8"
        Me.KilometersToolStripMenuItem8.Size = New System.Drawing.Size(156, 22)
        Me.KilometersToolStripMenuItem8.Text = "8 Kilometers"
        '
        'KilometersToolStripMenuItem16
        '
        Me.KilometersToolStripMenuItem16.Name = "KilometersToolStripMenuItem16"
        Me.KilometersToolStripMenuItem16.Size = New System.Drawing.Size(156, 22)
        Me.KilometersToolStripMenuItem16.Text = "16 Kilometers"
        '
        'KilometersToolStripMenuItem32
        '
        Me.KilometersToolStripMenuItem32.Name = "KilometersToolStripMenuItem32"
        Me.KilometersToolStripMenuItem32.Size = New System.Drawing.Size(156, 22)
        Me.KilometersToolStripMenuItem32.Text = "32 Kilometers"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(258, 6)
        '
        'LogDataWhileStopedToolStripMenuItem
        '
        Me.LogDataWhileStopedToolStripMenuItem.Image = CType(resources.GetObject("LogDataWhileStopedToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LogDataWhileStopedToolStripMenuItem.Name = "LogDataWhileStopedToolStripMenuItem"
        Me.LogDataWhileStopedToolStripMenuItem.Size = New System.Drawing.Size(261, 30)
        Me.LogDataWhileStopedToolStripMenuItem.Text = "Log Data While Stopped"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewHelpToolStripMenuItem, Me.ToolStripSeparator7, Me.SignalIdentificationToolStripMenuItem, Me.ToolStripSeparator39, Me.SetupWizardToolStripMenuItem1, Me.ToolStripSeparator30, Me.ProductInformationAndMapSourcesToolStripMenuItem, Me.ToolStripSeparator6, Me.UpdatesToolStripMenuItem, Me.ToolStripSeparator38, Me.AboutRendalorVisionMobileToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(47, 21)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ViewHelpToolStripMenuItem
        '
        Me.ViewHelpToolStripMenuItem.Image = CType(resources.GetObject("ViewHelpToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewHelpToolStripMenuItem.Name = "ViewHelpToolStripMenuItem"
        Me.ViewHelpToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.ViewHelpToolStripMenuItem.Size = New System.Drawing.Size(288, 30)
        Me.ViewHelpToolStripMenuItem.Text = "View Help"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(285, 6)
        '
        'SignalIdentificationToolStripMenuItem
        '
        Me.SignalIdentificationToolStripMenuItem.Image = CType(resources.GetObject("SignalIdentificationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SignalIdentificationToolStripMenuItem.Name = "SignalIdentificationToolStripMenuItem"
        Me.SignalIdentificationToolStripMenuItem.Size = New System.Drawing.Size(288, 30)
        Me.SignalIdentificationToolStripMenuItem.Text = "Signal Identification"
        '
        'ToolStripSeparator39
        '
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(285, 6)
        '
        'SetupWizardToolStripMenuItem1
        '
        Me.SetupWizardToolStripMenuItem1.Image = CType(resources.GetObject("SetupWizardToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.SetupWizardToolStripMenuItem1.Name = "SetupWizardToolStripMenuItem1"
        Me.SetupWizardToolStripMenuItem1.Size = New System.Drawing.Size(288, 30)
        Me.SetupWizardToolStripMenuItem1.Text = "Setup Wizard"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(285, 6)
        '
        'ProductInformationAndMapSourcesToolStripMenuItem
        '
        Me.ProductInformationAndMapSourcesToolStripMenuItem.Image = CType(resources.GetObject("ProductInformationAndMapSourcesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProductInformationAndMapSourcesToolStripMenuItem.Name = "ProductInformationAndMapSourcesToolStripMenuItem"
        Me.ProductInformationAndMapSourcesToolStripMenuItem.Size = New System.Drawing.Size(288, 30)
        Me.ProductInformationAndMapSourcesToolStripMenuItem.Text = "Product Web Site - Rendalor.com"
        Me.ProductInformationAndMapSourcesToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(285, 6)
        Me.ToolStripSeparator6.Visible = False
        '
        'UpdatesToolStripMenuItem
        '
        Me.UpdatesToolStripMenuItem.Image = CType(resources.GetObject("UpdatesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UpdatesToolStripMenuItem.Name = "UpdatesToolStripMenuItem"
        Me.UpdatesToolStripMenuItem.Size = New System.Drawing.Size(288, 30)
        Me.UpdatesToolStripMenuItem.Text = "Check Online for Program Updates"
        '
        'ToolStripSeparator38
        '
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(285, 6)
        '
        'AboutRendalorVisionMobileToolStripMenuItem
        '
        Me.AboutRendalorVisionMobileToolStripMenuItem.Image = CType(resources.GetObject("AboutRendalorVisionMobileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AboutRendalorVisionMobileToolStripMenuItem.Name = "AboutRendalorVisionMobileToolStripMenuItem"
        Me.AboutRendalorVisionMobileToolStripMenuItem.Size = New System.Drawing.Size(288, 30)
        Me.AboutRendalorVisionMobileToolStripMenuItem.Text = "About Mobile InterferenceHunter"
        '
        'menuDisabledMessage
        '
        Me.menuDisabledMessage.Name = "menuDisabledMessage"
        Me.menuDisabledMessage.Size = New System.Drawing.Size(258, 21)
        Me.menuDisabledMessage.Text = "Menus are disabled while collecting data"
        Me.menuDisabledMessage.Visible = False
        '
        'TimerSpeech
        '
        Me.TimerSpeech.Interval = 15000
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        Me.ImageList1.Images.SetKeyName(0, "car.png")
        '
        'easyGISMap
        '
        Me.easyGISMap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.easyGISMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.easyGISMap.CentrePoint2D = CType(resources.GetObject("easyGISMap.CentrePoint2D"), EGIS.ShapeFileLib.PointD)
        Me.easyGISMap.Location = New System.Drawing.Point(558, 211)
        Me.easyGISMap.MapBackColor = System.Drawing.SystemColors.Control
        Me.easyGISMap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.easyGISMap.Name = "easyGISMap"
        Me.easyGISMap.PanSelectMode = CType(1, EGIS.Controls.PanSelectMode)
        Me.easyGISMap.RenderQuality = CType(2, EGIS.ShapeFileLib.RenderQuality)
        Me.easyGISMap.Size = New System.Drawing.Size(228, 206)
        Me.easyGISMap.TabIndex = 115
        Me.easyGISMap.TabStop = False
        Me.easyGISMap.UseMercatorProjection = False
        Me.easyGISMap.ZoomLevel = 1.0R
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "MinOn.png")
        Me.ImageList2.Images.SetKeyName(1, "MaxOn.png")
        Me.ImageList2.Images.SetKeyName(2, "Cross.png")
        Me.ImageList2.Images.SetKeyName(3, "RedCircle.png")
        Me.ImageList2.Images.SetKeyName(4, "GreenCircle.png")
        Me.ImageList2.Images.SetKeyName(5, "YellowCircle.png")
        Me.ImageList2.Images.SetKeyName(6, "0.png")
        Me.ImageList2.Images.SetKeyName(7, "1.png")
        Me.ImageList2.Images.SetKeyName(8, "2.png")
        Me.ImageList2.Images.SetKeyName(9, "3.png")
        Me.ImageList2.Images.SetKeyName(10, "4.png")
        Me.ImageList2.Images.SetKeyName(11, "5.png")
        '
        'lblMinMaxTime
        '
        Me.lblMinMaxTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMinMaxTime.AutoSize = True
        Me.lblMinMaxTime.Location = New System.Drawing.Point(1094, 3)
        Me.lblMinMaxTime.Name = "lblMinMaxTime"
        Me.lblMinMaxTime.Size = New System.Drawing.Size(21, 13)
        Me.lblMinMaxTime.TabIndex = 116
        Me.lblMinMaxTime.Text = "5 s"
        Me.lblMinMaxTime.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(445, 516)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(326, 20)
        Me.TextBox1.TabIndex = 118
        Me.TextBox1.Text = "This holds focus to catch key strokes the webbrowser comsumes."
        '
        'pnlBaseStations
        '
        Me.pnlBaseStations.Controls.Add(Me.lstBaseStations)
        Me.pnlBaseStations.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlBaseStations.Location = New System.Drawing.Point(0, 25)
        Me.pnlBaseStations.Name = "pnlBaseStations"
        Me.pnlBaseStations.Size = New System.Drawing.Size(177, 818)
        Me.pnlBaseStations.TabIndex = 119
        '
        'lstBaseStations
        '
        Me.lstBaseStations.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstBaseStations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstBaseStations.FullRowSelect = True
        Me.lstBaseStations.HideSelection = False
        Me.lstBaseStations.Location = New System.Drawing.Point(0, 0)
        Me.lstBaseStations.MultiSelect = False
        Me.lstBaseStations.Name = "lstBaseStations"
        Me.lstBaseStations.Size = New System.Drawing.Size(177, 818)
        Me.lstBaseStations.TabIndex = 5
        Me.lstBaseStations.UseCompatibleStateImageBehavior = False
        Me.lstBaseStations.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Base Stations"
        Me.ColumnHeader1.Width = 160
        '
        'pnlVolume
        '
        Me.pnlVolume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlVolume.Controls.Add(Me.tbVolume)
        Me.pnlVolume.Location = New System.Drawing.Point(30, 478)
        Me.pnlVolume.Name = "pnlVolume"
        Me.pnlVolume.Size = New System.Drawing.Size(34, 148)
        Me.pnlVolume.TabIndex = 13
        Me.pnlVolume.Visible = False
        '
        'pnlBSTraces
        '
        Me.pnlBSTraces.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBSTraces.Controls.Add(Me.pnlUnit3)
        Me.pnlBSTraces.Controls.Add(Me.pnlUnit2)
        Me.pnlBSTraces.Controls.Add(Me.pnlUnit1)
        Me.pnlBSTraces.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBSTraces.Location = New System.Drawing.Point(803, 25)
        Me.pnlBSTraces.Name = "pnlBSTraces"
        Me.pnlBSTraces.Size = New System.Drawing.Size(343, 591)
        Me.pnlBSTraces.TabIndex = 0
        '
        'pnlUnit3
        '
        Me.pnlUnit3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlUnit3.Controls.Add(Me.spinUnit3)
        Me.pnlUnit3.Controls.Add(Me.lblFixed3Live)
        Me.pnlUnit3.Controls.Add(Me.lblFixed3DropDown)
        Me.pnlUnit3.Location = New System.Drawing.Point(23, 246)
        Me.pnlUnit3.Name = "pnlUnit3"
        Me.pnlUnit3.Size = New System.Drawing.Size(216, 96)
        Me.pnlUnit3.TabIndex = 12
        '
        'spinUnit3
        '
        Me.spinUnit3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spinUnit3.AutoSize = True
        Me.spinUnit3.Location = New System.Drawing.Point(163, -2)
        Me.spinUnit3.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.spinUnit3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinUnit3.Name = "spinUnit3"
        Me.spinUnit3.Size = New System.Drawing.Size(51, 20)
        Me.spinUnit3.TabIndex = 19
        Me.spinUnit3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.spinUnit3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFixed3Live
        '
        Me.lblFixed3Live.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFixed3Live.Font = New System.Drawing.Font("Webdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblFixed3Live.ImageIndex = 0
        Me.lblFixed3Live.ImageList = Me.ImageList3
        Me.lblFixed3Live.Location = New System.Drawing.Point(1, 1)
        Me.lblFixed3Live.Name = "lblFixed3Live"
        Me.lblFixed3Live.Size = New System.Drawing.Size(16, 16)
        Me.lblFixed3Live.TabIndex = 17
        Me.lblFixed3Live.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "Play.png")
        Me.ImageList3.Images.SetKeyName(1, "PlayOn.png")
        '
        'lblFixed3DropDown
        '
        Me.lblFixed3DropDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFixed3DropDown.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblFixed3DropDown.Image = CType(resources.GetObject("lblFixed3DropDown.Image"), System.Drawing.Image)
        Me.lblFixed3DropDown.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblFixed3DropDown.Location = New System.Drawing.Point(18, 1)
        Me.lblFixed3DropDown.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lblFixed3DropDown.Name = "lblFixed3DropDown"
        Me.lblFixed3DropDown.Padding = New System.Windows.Forms.Padding(1, 0, 2, 0)
        Me.lblFixed3DropDown.Size = New System.Drawing.Size(16, 16)
        Me.lblFixed3DropDown.TabIndex = 16
        Me.lblFixed3DropDown.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlUnit2
        '
        Me.pnlUnit2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlUnit2.Controls.Add(Me.spinUnit2)
        Me.pnlUnit2.Controls.Add(Me.lblFixed2Live)
        Me.pnlUnit2.Controls.Add(Me.lblFixed2DropDown)
        Me.pnlUnit2.Location = New System.Drawing.Point(23, 129)
        Me.pnlUnit2.Name = "pnlUnit2"
        Me.pnlUnit2.Size = New System.Drawing.Size(216, 93)
        Me.pnlUnit2.TabIndex = 11
        '
        'spinUnit2
        '
        Me.spinUnit2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spinUnit2.AutoSize = True
        Me.spinUnit2.Location = New System.Drawing.Point(163, -1)
        Me.spinUnit2.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.spinUnit2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinUnit2.Name = "spinUnit2"
        Me.spinUnit2.Size = New System.Drawing.Size(51, 20)
        Me.spinUnit2.TabIndex = 18
        Me.spinUnit2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.spinUnit2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFixed2Live
        '
        Me.lblFixed2Live.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFixed2Live.Font = New System.Drawing.Font("Webdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblFixed2Live.ImageIndex = 0
        Me.lblFixed2Live.ImageList = Me.ImageList3
        Me.lblFixed2Live.Location = New System.Drawing.Point(1, 1)
        Me.lblFixed2Live.Name = "lblFixed2Live"
        Me.lblFixed2Live.Size = New System.Drawing.Size(16, 16)
        Me.lblFixed2Live.TabIndex = 17
        Me.lblFixed2Live.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblFixed2DropDown
        '
        Me.lblFixed2DropDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFixed2DropDown.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblFixed2DropDown.Image = CType(resources.GetObject("lblFixed2DropDown.Image"), System.Drawing.Image)
        Me.lblFixed2DropDown.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblFixed2DropDown.Location = New System.Drawing.Point(18, 1)
        Me.lblFixed2DropDown.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.lblFixed2DropDown.Name = "lblFixed2DropDown"
        Me.lblFixed2DropDown.Padding = New System.Windows.Forms.Padding(1, 0, 2, 0)
        Me.lblFixed2DropDown.Size = New System.Drawing.Size(16, 16)
        Me.lblFixed2DropDown.TabIndex = 16
        Me.lblFixed2DropDown.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlUnit1
        '
        Me.pnlUnit1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlUnit1.Controls.Add(Me.spinUnit1)
        Me.pnlUnit1.Controls.Add(Me.lblFixed1Live)
        Me.pnlUnit1.Controls.Add(Me.lblFixed1DropDown)
        Me.pnlUnit1.Location = New System.Drawing.Point(23, 24)
        Me.pnlUnit1.Name = "pnlUnit1"
        Me.pnlUnit1.Size = New System.Drawing.Size(218, 90)
        Me.pnlUnit1.TabIndex = 10
        '
        'spinUnit1
        '
        Me.spinUnit1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spinUnit1.AutoSize = True
        Me.spinUnit1.Location = New System.Drawing.Point(165, -1)
        Me.spinUnit1.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.spinUnit1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spinUnit1.Name = "spinUnit1"
        Me.spinUnit1.Size = New System.Drawing.Size(51, 20)
        Me.spinUnit1.TabIndex = 19
        Me.spinUnit1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.spinUnit1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFixed1Live
        '
        Me.lblFixed1Live.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFixed1Live.Font = New System.Drawing.Font("Webdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblFixed1Live.ImageIndex = 0
        Me.lblFixed1Live.ImageList = Me.ImageList3
        Me.lblFixed1Live.Location = New System.Drawing.Point(1, 1)
        Me.lblFixed1Live.Name = "lblFixed1Live"
        Me.lblFixed1Live.Size = New System.Drawing.Size(16, 16)
        Me.lblFixed1Live.TabIndex = 15
        Me.lblFixed1Live.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFixed1DropDown
        '
        Me.lblFixed1DropDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFixed1DropDown.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblFixed1DropDown.Image = CType(resources.GetObject("lblFixed1DropDown.Image"), System.Drawing.Image)
        Me.lblFixed1DropDown.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblFixed1DropDown.Location = New System.Drawing.Point(18, 1)
        Me.lblFixed1DropDown.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFixed1DropDown.Name = "lblFixed1DropDown"
        Me.lblFixed1DropDown.Padding = New System.Windows.Forms.Padding(1, 0, 2, 0)
        Me.lblFixed1DropDown.Size = New System.Drawing.Size(16, 16)
        Me.lblFixed1DropDown.TabIndex = 14
        Me.lblFixed1DropDown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTimeChart
        '
        Me.pnlTimeChart.BackColor = System.Drawing.Color.Black
        Me.pnlTimeChart.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTimeChart.Controls.Add(Me.pnlParamEntry)
        Me.pnlTimeChart.Controls.Add(Me.pctrTimeChart)
        Me.pnlTimeChart.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTimeChart.Location = New System.Drawing.Point(177, 616)
        Me.pnlTimeChart.Name = "pnlTimeChart"
        Me.pnlTimeChart.Size = New System.Drawing.Size(969, 227)
        Me.pnlTimeChart.TabIndex = 120
        '
        'pnlParamEntry
        '
        Me.pnlParamEntry.BackColor = System.Drawing.SystemColors.Control
        Me.pnlParamEntry.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlParamEntry.Controls.Add(Me.bttnApply)
        Me.pnlParamEntry.Controls.Add(Me.cmboVBW)
        Me.pnlParamEntry.Controls.Add(Me.cmboRBW)
        Me.pnlParamEntry.Controls.Add(Me.cmboTraceMode)
        Me.pnlParamEntry.Controls.Add(Me.Label1)
        Me.pnlParamEntry.Controls.Add(Me.cmboPreamp)
        Me.pnlParamEntry.Controls.Add(Me.txtRefLevelOffset)
        Me.pnlParamEntry.Controls.Add(Me.Label22)
        Me.pnlParamEntry.Controls.Add(Me.txtReferenceLevel)
        Me.pnlParamEntry.Controls.Add(Me.Label28)
        Me.pnlParamEntry.Controls.Add(Me.Label27)
        Me.pnlParamEntry.Controls.Add(Me.txtStopFreq)
        Me.pnlParamEntry.Controls.Add(Me.txtStartFreq)
        Me.pnlParamEntry.Controls.Add(Me.Label24)
        Me.pnlParamEntry.Controls.Add(Me.Label4)
        Me.pnlParamEntry.Controls.Add(Me.Label23)
        Me.pnlParamEntry.Controls.Add(Me.Label21)
        Me.pnlParamEntry.Controls.Add(Me.Label17)
        Me.pnlParamEntry.Controls.Add(Me.Label20)
        Me.pnlParamEntry.Controls.Add(Me.Label18)
        Me.pnlParamEntry.Controls.Add(Me.Label19)
        Me.pnlParamEntry.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlParamEntry.ForeColor = System.Drawing.Color.Black
        Me.pnlParamEntry.Location = New System.Drawing.Point(764, 0)
        Me.pnlParamEntry.Name = "pnlParamEntry"
        Me.pnlParamEntry.Size = New System.Drawing.Size(201, 223)
        Me.pnlParamEntry.TabIndex = 19
        '
        'bttnApply
        '
        Me.bttnApply.Enabled = False
        Me.bttnApply.Location = New System.Drawing.Point(96, 191)
        Me.bttnApply.Name = "bttnApply"
        Me.bttnApply.Size = New System.Drawing.Size(64, 25)
        Me.bttnApply.TabIndex = 48
        Me.bttnApply.Text = "Apply"
        Me.bttnApply.UseVisualStyleBackColor = True
        '
        'cmboVBW
        '
        Me.cmboVBW.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmboVBW.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmboVBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboVBW.FormattingEnabled = True
        Me.cmboVBW.Items.AddRange(New Object() {"1 Hz", "3 Hz", "10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHZ"})
        Me.cmboVBW.Location = New System.Drawing.Point(96, 73)
        Me.cmboVBW.MaxDropDownItems = 2
        Me.cmboVBW.Name = "cmboVBW"
        Me.cmboVBW.Size = New System.Drawing.Size(64, 21)
        Me.cmboVBW.TabIndex = 47
        '
        'cmboRBW
        '
        Me.cmboRBW.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmboRBW.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmboRBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboRBW.FormattingEnabled = True
        Me.cmboRBW.Items.AddRange(New Object() {"1 Hz", "3 Hz", "10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHZ"})
        Me.cmboRBW.Location = New System.Drawing.Point(96, 50)
        Me.cmboRBW.MaxDropDownItems = 2
        Me.cmboRBW.Name = "cmboRBW"
        Me.cmboRBW.Size = New System.Drawing.Size(64, 21)
        Me.cmboRBW.TabIndex = 46
        '
        'cmboTraceMode
        '
        Me.cmboTraceMode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmboTraceMode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmboTraceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboTraceMode.FormattingEnabled = True
        Me.cmboTraceMode.Items.AddRange(New Object() {"Normal", "Min Hold", "Max Hold", "Average"})
        Me.cmboTraceMode.Location = New System.Drawing.Point(96, 165)
        Me.cmboTraceMode.MaxDropDownItems = 2
        Me.cmboTraceMode.Name = "cmboTraceMode"
        Me.cmboTraceMode.Size = New System.Drawing.Size(64, 21)
        Me.cmboTraceMode.TabIndex = 45
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(23, 167)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Trace Mode: "
        '
        'cmboPreamp
        '
        Me.cmboPreamp.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmboPreamp.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmboPreamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboPreamp.FormattingEnabled = True
        Me.cmboPreamp.Items.AddRange(New Object() {"Off", "On"})
        Me.cmboPreamp.Location = New System.Drawing.Point(96, 142)
        Me.cmboPreamp.MaxDropDownItems = 2
        Me.cmboPreamp.Name = "cmboPreamp"
        Me.cmboPreamp.Size = New System.Drawing.Size(64, 21)
        Me.cmboPreamp.TabIndex = 43
        '
        'txtRefLevelOffset
        '
        Me.txtRefLevelOffset.Location = New System.Drawing.Point(96, 119)
        Me.txtRefLevelOffset.MaxLength = 8
        Me.txtRefLevelOffset.Name = "txtRefLevelOffset"
        Me.txtRefLevelOffset.Size = New System.Drawing.Size(64, 20)
        Me.txtRefLevelOffset.TabIndex = 40
        Me.txtRefLevelOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(9, 7)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(85, 13)
        Me.Label22.TabIndex = 28
        Me.Label22.Text = "Start Frequency:"
        '
        'txtReferenceLevel
        '
        Me.txtReferenceLevel.Location = New System.Drawing.Point(96, 96)
        Me.txtReferenceLevel.MaxLength = 8
        Me.txtReferenceLevel.Name = "txtReferenceLevel"
        Me.txtReferenceLevel.Size = New System.Drawing.Size(64, 20)
        Me.txtReferenceLevel.TabIndex = 37
        Me.txtReferenceLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(165, 7)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(29, 13)
        Me.Label28.TabIndex = 30
        Me.Label28.Text = "MHz"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(165, 30)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(29, 13)
        Me.Label27.TabIndex = 33
        Me.Label27.Text = "MHz"
        '
        'txtStopFreq
        '
        Me.txtStopFreq.Location = New System.Drawing.Point(96, 27)
        Me.txtStopFreq.MaxLength = 10
        Me.txtStopFreq.Name = "txtStopFreq"
        Me.txtStopFreq.Size = New System.Drawing.Size(64, 20)
        Me.txtStopFreq.TabIndex = 32
        Me.txtStopFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtStartFreq
        '
        Me.txtStartFreq.Location = New System.Drawing.Point(96, 4)
        Me.txtStartFreq.MaxLength = 10
        Me.txtStartFreq.Name = "txtStartFreq"
        Me.txtStartFreq.Size = New System.Drawing.Size(64, 20)
        Me.txtStartFreq.TabIndex = 29
        Me.txtStartFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(165, 99)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(28, 13)
        Me.Label24.TabIndex = 38
        Me.Label24.Text = "dBm"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(45, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "Preamp: "
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(165, 123)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(28, 13)
        Me.Label23.TabIndex = 41
        Me.Label23.Text = "dBm"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(9, 30)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(85, 13)
        Me.Label21.TabIndex = 31
        Me.Label21.Text = "Stop Frequency:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(4, 123)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 13)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "Ref. Level Offset:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(58, 53)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(36, 13)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "RBW:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(5, 99)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 13)
        Me.Label18.TabIndex = 36
        Me.Label18.Text = "Reference Level:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(59, 76)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 13)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "VBW:"
        '
        'pctrTimeChart
        '
        Me.pctrTimeChart.BackColor = System.Drawing.Color.Black
        Me.pctrTimeChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pctrTimeChart.Location = New System.Drawing.Point(6, 4)
        Me.pctrTimeChart.Name = "pctrTimeChart"
        Me.pctrTimeChart.Size = New System.Drawing.Size(125, 119)
        Me.pctrTimeChart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctrTimeChart.TabIndex = 18
        Me.pctrTimeChart.TabStop = False
        '
        'ContextMenuFixedProbes
        '
        Me.ContextMenuFixedProbes.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuFixedProbes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNormalTrace, Me.ToolStripMenuItemMinHold, Me.ToolStripMenuItemMaxHold, Me.ToolStripMenuItemAverage})
        Me.ContextMenuFixedProbes.Name = "ContextMenuFixedProbes"
        Me.ContextMenuFixedProbes.Size = New System.Drawing.Size(167, 124)
        '
        'ToolStripMenuItemNormalTrace
        '
        Me.ToolStripMenuItemNormalTrace.Name = "ToolStripMenuItemNormalTrace"
        Me.ToolStripMenuItemNormalTrace.Size = New System.Drawing.Size(166, 30)
        Me.ToolStripMenuItemNormalTrace.Text = "Normal"
        '
        'ToolStripMenuItemMinHold
        '
        Me.ToolStripMenuItemMinHold.Image = CType(resources.GetObject("ToolStripMenuItemMinHold.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemMinHold.Name = "ToolStripMenuItemMinHold"
        Me.ToolStripMenuItemMinHold.Size = New System.Drawing.Size(166, 30)
        Me.ToolStripMenuItemMinHold.Text = "Min Hold"
        '
        'ToolStripMenuItemMaxHold
        '
        Me.ToolStripMenuItemMaxHold.Image = CType(resources.GetObject("ToolStripMenuItemMaxHold.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemMaxHold.Name = "ToolStripMenuItemMaxHold"
        Me.ToolStripMenuItemMaxHold.Size = New System.Drawing.Size(166, 30)
        Me.ToolStripMenuItemMaxHold.Text = "Max Hold"
        '
        'ToolStripMenuItemAverage
        '
        Me.ToolStripMenuItemAverage.Image = CType(resources.GetObject("ToolStripMenuItemAverage.Image"), System.Drawing.Image)
        Me.ToolStripMenuItemAverage.Name = "ToolStripMenuItemAverage"
        Me.ToolStripMenuItemAverage.Size = New System.Drawing.Size(166, 30)
        Me.ToolStripMenuItemAverage.Text = "Trace Averaging"
        '
        'wbMap
        '
        Me.wbMap.AllowNavigation = False
        Me.wbMap.AllowWebBrowserDrop = False
        Me.wbMap.Location = New System.Drawing.Point(279, 211)
        Me.wbMap.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbMap.Name = "wbMap"
        Me.wbMap.ScriptErrorsSuppressed = True
        Me.wbMap.Size = New System.Drawing.Size(244, 206)
        Me.wbMap.TabIndex = 111
        Me.wbMap.TabStop = False
        Me.wbMap.WebBrowserShortcutsEnabled = False
        '
        'TimerCheck4Unit
        '
        Me.TimerCheck4Unit.Interval = 4000
        '
        'pctrFullScreenTrace
        '
        Me.pctrFullScreenTrace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pctrFullScreenTrace.Location = New System.Drawing.Point(493, 326)
        Me.pctrFullScreenTrace.Name = "pctrFullScreenTrace"
        Me.pctrFullScreenTrace.Size = New System.Drawing.Size(107, 90)
        Me.pctrFullScreenTrace.TabIndex = 122
        Me.pctrFullScreenTrace.TabStop = False
        Me.pctrFullScreenTrace.Visible = False
        '
        'ImageList4
        '
        Me.ImageList4.ImageStream = CType(resources.GetObject("ImageList4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList4.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList4.Images.SetKeyName(0, "USB.png")
        Me.ImageList4.Images.SetKeyName(1, "Ethernet.png")
        '
        'UpdateTimer
        '
        Me.UpdateTimer.Interval = 2000
        '
        'MapFileViewer
        '
        Me.MapFileViewer.AllowAddProbes = False
        Me.MapFileViewer.AllowKMLImport = False
        Me.MapFileViewer.ArcLengths = 12
        Me.MapFileViewer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MapFileViewer.Coordinates = VisionAPI.ctlMapFileViewer.GPSFormat.Decimal
        Me.MapFileViewer.DrawLastTrackPoint = False
        Me.MapFileViewer.DrawTrackingPoints = True
        Me.MapFileViewer.Filename = ""
        Me.MapFileViewer.Location = New System.Drawing.Point(279, 422)
        Me.MapFileViewer.MapCenter = CType(resources.GetObject("MapFileViewer.MapCenter"), System.Drawing.PointF)
        Me.MapFileViewer.Name = "MapFileViewer"
        Me.MapFileViewer.ShowProbeTips = False
        Me.MapFileViewer.ShowTrackingMenu = False
        Me.MapFileViewer.Size = New System.Drawing.Size(214, 93)
        Me.MapFileViewer.TabIndex = 123
        Me.MapFileViewer.TrackAveraging = VisionAPI.ctlMapFileViewer.TrackSmoothing.High
        Me.MapFileViewer.Visible = False
        Me.MapFileViewer.Zoom = 0
        Me.MapFileViewer.ZoomControl = VisionAPI.ctlMapFileViewer.ZoomLocation.TopRight
        '
        'pnlFluxDensity
        '
        Me.pnlFluxDensity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFluxDensity.Controls.Add(Me.lblAntennaName)
        Me.pnlFluxDensity.Controls.Add(Me.lblFluxDensity)
        Me.pnlFluxDensity.Controls.Add(Me.chkShowLocationWithFluxDensity)
        Me.pnlFluxDensity.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFluxDensity.Location = New System.Drawing.Point(264, 162)
        Me.pnlFluxDensity.Name = "pnlFluxDensity"
        Me.pnlFluxDensity.Size = New System.Drawing.Size(539, 21)
        Me.pnlFluxDensity.TabIndex = 126
        Me.pnlFluxDensity.Visible = False
        '
        'lblFluxDensity
        '
        Me.lblFluxDensity.AutoSize = True
        Me.lblFluxDensity.BackColor = System.Drawing.Color.AliceBlue
        Me.lblFluxDensity.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblFluxDensity.ForeColor = System.Drawing.Color.Black
        Me.lblFluxDensity.Location = New System.Drawing.Point(0, 0)
        Me.lblFluxDensity.Name = "lblFluxDensity"
        Me.lblFluxDensity.Size = New System.Drawing.Size(137, 13)
        Me.lblFluxDensity.TabIndex = 126
        Me.lblFluxDensity.Text = " Flux Density Measurement "
        Me.lblFluxDensity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkShowLocationWithFluxDensity
        '
        Me.chkShowLocationWithFluxDensity.AutoSize = True
        Me.chkShowLocationWithFluxDensity.BackColor = System.Drawing.Color.AliceBlue
        Me.chkShowLocationWithFluxDensity.Dock = System.Windows.Forms.DockStyle.Right
        Me.chkShowLocationWithFluxDensity.ForeColor = System.Drawing.Color.Black
        Me.chkShowLocationWithFluxDensity.Location = New System.Drawing.Point(430, 0)
        Me.chkShowLocationWithFluxDensity.Name = "chkShowLocationWithFluxDensity"
        Me.chkShowLocationWithFluxDensity.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.chkShowLocationWithFluxDensity.Size = New System.Drawing.Size(105, 17)
        Me.chkShowLocationWithFluxDensity.TabIndex = 127
        Me.chkShowLocationWithFluxDensity.Text = "Show Location"
        Me.chkShowLocationWithFluxDensity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkShowLocationWithFluxDensity.UseVisualStyleBackColor = False
        '
        'frmVision
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1146, 878)
        Me.Controls.Add(Me.pnlFluxDensity)
        Me.Controls.Add(Me.MapFileViewer)
        Me.Controls.Add(Me.pctrFullScreenTrace)
        Me.Controls.Add(Me.pnlVolume)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.wbMap)
        Me.Controls.Add(Me.lblMinMaxTime)
        Me.Controls.Add(Me.easyGISMap)
        Me.Controls.Add(Me.pnlSetup)
        Me.Controls.Add(Me.tbMinMaxPeriod)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlBSTraces)
        Me.Controls.Add(Me.pnlTimeChart)
        Me.Controls.Add(Me.pnlBaseStations)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(794, 582)
        Me.Name = "frmVision"
        Me.Text = "Mobile InterferenceHunter"
        Me.pnlSetup.ResumeLayout(False)
        Me.pnlPower.ResumeLayout(False)
        Me.pnlPower.PerformLayout()
        Me.ContextMenuPowerGraph.ResumeLayout(False)
        Me.CopyContextMenuStrip.ResumeLayout(False)
        Me.pnlPowerNow.ResumeLayout(False)
        Me.ContextColorGraph.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.tbMinMaxPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlBaseStations.ResumeLayout(False)
        Me.pnlVolume.ResumeLayout(False)
        Me.pnlBSTraces.ResumeLayout(False)
        Me.pnlUnit3.ResumeLayout(False)
        Me.pnlUnit3.PerformLayout()
        CType(Me.spinUnit3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUnit2.ResumeLayout(False)
        Me.pnlUnit2.PerformLayout()
        CType(Me.spinUnit2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUnit1.ResumeLayout(False)
        Me.pnlUnit1.PerformLayout()
        CType(Me.spinUnit1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTimeChart.ResumeLayout(False)
        Me.pnlTimeChart.PerformLayout()
        Me.pnlParamEntry.ResumeLayout(False)
        Me.pnlParamEntry.PerformLayout()
        CType(Me.pctrTimeChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuFixedProbes.ResumeLayout(False)
        CType(Me.pctrFullScreenTrace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFluxDensity.ResumeLayout(False)
        Me.pnlFluxDensity.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
