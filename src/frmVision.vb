Option Explicit On
Imports System.Runtime.InteropServices 'added to test dpi settings
Imports EGIS.ShapeFileLib

Imports System.Threading
Imports System.IO
Imports System.Math
Imports Microsoft.Win32
Imports NAudio.Wave
Imports System.Speech


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declare statements inside a class are implicitly Shared, so this can be called without a
    ''' form instance. It returns 0 for an index it does not know, which cannot be told apart from a
    ''' metric that really is 0. A process not marked DPI-aware may get metrics scaled to 96 DPI
    ''' when Windows virtualizes its DPI.
    ''' </summary>
    Public Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Int32) As Int32

    ' 96 = smallest size. 
    ' 120 = intermediate since 120 is 125% of 96. 
    ' 192 = largest size since 192 is 200% of 96.
    Dim SystemDPI As Double


#Region "Variable Definitions"

    ' Constants are with variables... but should be hard coded 
    ' >>> they take memory and set up at startup... hard coded does not 
    ' >>> take time and memory if variable is not in use

    ''' <summary>
    ''' Array used to store data values for monitor power graphs [x] and count points [2] and [3]
    ''' </summary>
    ''' <remarks></remarks>
    Dim FixedProbePoints() As MyPoints

    Private TracesHost As String
    ''' <summary>
    ''' used to pass parameters (used as globals)
    ''' </summary>
    ''' <remarks></remarks>
    Private TracesPort As Integer

    'holds the fixed probe information
    Dim FixedProbe() As ProbeInfo

    'holds the Time Chart images for the fixed probes
    ' Not used with real time probe... but still used with fixed probe.... need to test
    Dim FixedTimeCharts() As Image

    Private SelectedFixed As Integer
    ''' <summary>
    ''' Hold the fixed probe source tag
    ''' </summary>
    ''' <remarks></remarks>
    Dim FixedProbeSource As MyPoints
    ' used for fixed probes to track how many deffined
    Dim ProbeNumber As Integer
    ''' <summary>
    ''' Defaults to False, so a thread started before anything sets this flag keeps running until it
    ''' is set to True.
    ''' </summary>
    Dim StopLiveThread As Boolean
    ''' <summary>
    ''' Enable and disable buttons to prevent unwanted results
    ''' </summary>
    ''' <remarks></remarks>
    Dim ShowVisionMenus As Boolean 'added to set if the Vision Menus are shown


    'use this to store monitor parameters when switching modes
    Dim UnitParams(,) As String
    ''' <summary>
    ''' These license fields start as 0 or Nothing until set. A day count of 0 cannot be told apart
    ''' from one that was never loaded.
    ''' </summary>
    Dim NetworkLicenseDays As Integer
    Dim LicenseServerHost As String
    Dim LicenseServerPort As Integer
    Dim LicenseNumber As String

    ''' <summary>
    ''' NAudio WaveOut keeps the audio device open until Stop and Dispose are called. Its default
    ''' constructor uses a window callback, so it has to be created on the UI thread.
    ''' </summary>
    Dim MywaveOut As WaveOut
    Dim osc As SineWaveOscillator

    ''' <summary>
    ''' Skip redraw for copy/pasting graphs
    ''' </summary>
    ''' <remarks></remarks>
    Dim bSkipRedraw As Boolean
    ''' <summary>
    ''' warning message... app in pause mode while archiving
    ''' </summary>
    ''' <remarks></remarks>
    Dim WarningMessage As String
    ''' <summary>
    ''' place holder for pausing being pushed
    ''' </summary>
    ''' <remarks></remarks>
    Dim BreakPause As Boolean
    ''' <summary>
    ''' Place holder for pausing being pushed while archive is being played
    ''' </summary>
    ''' <remarks></remarks>
    Dim LoadingMaps As Boolean
    Dim boolWaitForGoogle As Boolean
    ''' <summary>
    ''' Track the GPS configuration
    ''' </summary>
    ''' <remarks></remarks>
    Dim boolGPSinDecimal As Boolean
    ''' <summary>
    ''' Modes for the power bar graph
    ''' </summary>
    ''' <remarks></remarks>
    Dim PowerMode As Integer
    Dim ShowColorInPowerGraph As Boolean
    Dim DataCaptureInterval As Integer
    Dim FullScreenInterval As Integer

    ''' <summary>
    ''' Make some variables global for the spreaker
    ''' </summary>
    ''' <remarks></remarks>
    Dim recognizer As System.Speech.Recognition.SpeechRecognizer
    ''' <summary>
    ''' SpeechSynthesizer is IDisposable. Speak blocks the calling thread until the phrase ends, so
    ''' calling it from a UI timer freezes the form while it talks. SpeakAsync queues the phrase and
    ''' returns at once.
    ''' </summary>
    Dim synth As System.Speech.Synthesis.SpeechSynthesizer


    Dim VoicePromptsOnPhrase As String
    Dim MapFiles As String
    ''' <summary>
    ''' Tag for the map file
    ''' </summary>
    ''' <remarks></remarks>
    Dim ImageMapFile As String
    ''' <summary>
    ''' Has the log been loaded?
    ''' </summary>
    ''' <remarks></remarks>
    Dim LogFileLoaded As Boolean
    ''' <summary>
    ''' Has the data been saved
    ''' </summary>
    ''' <remarks></remarks>
    Dim UnSavedData As Boolean
    ''' <summary>
    ''' Replay parameters
    ''' </summary>
    ''' <remarks></remarks>
    Dim ReplayingData As ReplayModes
    ''' <summary>
    ''' Constants needed in the app... SHOULD BE HARD CODED
    ''' </summary>
    ''' <remarks></remarks>
    Dim Sensitivity As Integer
    Dim PeakDetectThreshold As Integer

    Dim MaxPowerOffset4Calc As Single
    Dim MaxPowerLine As Integer
    Dim MultiEmitterThreshold As Single

    'flag to set where to stop clearing a single emmitter from the spectrum
    Dim SpectrumClearingThreshold As Single
    'flag to save/not save image to elimate multiple emmitters
    Dim SpectrunClearingSaveImage As Boolean
    'subfolder to track the session
    Dim SpectrumClearingSubfolder As String
    ''' <summary>
    ''' stores the minimum number of points to calculate direction with
    ''' </summary>
    ''' <remarks></remarks>
    Dim MinPointsForDirection As Integer
    ''' <summary>
    ''' The number of points taken where the unit is considered stopped
    ''' </summary>
    ''' <remarks></remarks>
    Dim StoppedDistance As Integer
    ''' <summary>
    ''' Tag for auto centering
    ''' </summary>
    ''' <remarks></remarks>
    Dim AutoCentering As Boolean
    Dim AutoCenterAtPercent As Single

    ''' <summary>
    ''' Connected global
    ''' </summary>
    ''' <remarks></remarks>
    Friend Connected As Boolean

    'Other parameters

    ''' <summary>
    ''' Should the system speak
    ''' </summary>
    ''' <remarks></remarks>
    Dim boolSpeak As Boolean 'flag to set if system should speak
    ''' <summary>
    ''' Arrays declared without bounds, like this one and the color arrays below, stay Nothing until
    ''' ReDim or assignment. Indexing them before that throws NullReferenceException.
    ''' </summary>
    Friend ColorTable() As String
    ''' <summary>
    ''' Breadcrumb colors
    ''' </summary>
    ''' <remarks></remarks>
    Friend BreadColors() As Color
    Friend GridColors() As Color
    Dim GoodEstimate As Boolean 'check if can save the location estimates
    ''' <summary>
    ''' Enable the growing breadcrumbs (time)
    ''' </summary>
    ''' <remarks></remarks>
    Dim GrowBreadCrumbs As Boolean


    Dim MapZoomLevel As Integer
    ''' <summary>
    ''' Show other BaseStations in the area on the maps
    ''' </summary>
    ''' <remarks></remarks>
    Dim boolShowBaseStationsOnMap As Boolean
    ''' <summary>
    ''' global for Setup to get to it
    ''' </summary>
    ''' <remarks></remarks>
    Friend boolLogWhileStopped As Boolean
    ''' <summary>
    ''' Flag if the user wants the program to play audio tones to indicate the signal level
    ''' </summary>
    ''' <remarks></remarks>
    Dim PlayAudioTones As Boolean
    Dim FullScreenTraceMode As Boolean


    Dim MaxPowerIndex As Integer
    ''' <summary>
    ''' Rectangle to locate the point for the center of the Picture
    ''' </summary>
    ''' <remarks></remarks>
    Dim SearchGridBounds As RectangleF
    Dim ShowCrossHairs As Boolean
    Dim ShowTemperatureGrid As Boolean
    Dim ShowLevelAdjustment As Boolean
    Dim HalfGridWidth As Integer
    ''' <summary>
    ''' Show the Line Estimates
    ''' </summary>
    ''' <remarks></remarks>
    Dim ShowLineEstimate As Boolean

    Dim BoolArchiving As Boolean


    ''' <summary>
    ''' color of the base stations
    ''' </summary>
    ''' <remarks></remarks>
    Dim strBSColor As String
    ''' <summary>
    ''' color of the base stations
    ''' </summary>
    ''' <remarks></remarks>
    Dim clrBSColor As Color
    ''' <summary>
    ''' Map's zoom level
    ''' </summary>
    ''' <remarks></remarks>
    Dim OSMZoom As Double


    ''' <summary>
    ''' shapefile for the other basestation icons
    ''' </summary>
    ''' <remarks></remarks>
    Dim BS_Shapefile As ShapeFile

    ''' <summary>
    ''' Max point count
    ''' </summary>
    ''' <remarks></remarks>
    Dim MaxPointCount As Integer
    ''' <summary>
    ''' Two-dimensional and Nothing until the first ReDim. ReDim Preserve can only resize the last
    ''' dimension, so growing the data while keeping it means the growing index must be the second
    ''' subscript, or the contents must be copied into a new array.
    ''' </summary>
    Friend Sigs(,) As Double
    ''' <summary>
    ''' System Time
    ''' </summary>
    ''' <remarks></remarks>
    Friend TotalTime, TestTime, PauseTime As Date
    Friend Arrow1Angle As Double
    Friend ArrowDirection As Direction

    Dim SelectionLeft As Integer
    Dim SelectionRight As Integer
    ' The bar where a selection drag was pressed.
    Dim SelectionAnchor As Integer
    ''' <summary>
    ''' Enum fields here start at whichever member has the value 0 until they are assigned.
    ''' </summary>
    Dim PowerBarMouseMode As MouseModes
    Dim MapSource As MapSources

    ''' <summary>
    ''' Operation mode
    ''' </summary>
    ''' <remarks></remarks>
    Dim OperationMode As Modes
    ''' <summary>
    ''' Color mode for the data display on the map
    ''' </summary>
    ''' <remarks></remarks>
    Friend ColorMode As CircleColors
    ''' <summary>
    ''' A Color field that has not been set is Color.Empty, which has alpha 0 and draws nothing. It
    ''' is not black.
    ''' </summary>
    Dim CircleColor1 As Color
    Dim CircleColor2 As Color
    Dim CircleTransparency As Boolean
    Dim MapFullColor As Boolean
    ''' <summary>
    ''' Color Scale selector
    ''' </summary>
    ''' <remarks></remarks>
    Friend ColorScale As ColorScaling
    ''' <summary>
    ''' color scale limits uper and lower
    ''' </summary>
    ''' <remarks></remarks>
    Friend ScaleUpperLimit As Single
    Friend ScaleUpperDefault As Single
    Friend ScaleLowerLimit As Single
    Friend ScaleLowerDefault As Single

    ''' <summary>
    ''' ColorMapping
    ''' </summary>
    ''' <remarks></remarks>
    Friend ColorMap As ColorMapping
    Friend SquelchLimit As Single
    Friend boolSquelchData As Boolean

    ''' <summary>
    ''' parameters for the min and max hold
    ''' </summary>
    ''' <remarks></remarks>
    Dim MinMaxHoldTime As Integer
    Dim MinMaxHold As MinMax
    Dim PowerBarMax As Single
    Dim MaxCount As Integer

    ''' <summary>
    ''' My current Location in decimal degrees
    ''' </summary>
    ''' <remarks></remarks>
    Friend MobileLatitude As Double
    ''' <summary>
    ''' This pair, like the estimated and maximum-power pairs below, starts at 0,0. That is a real
    ''' point on the globe, so a zero pair cannot be used to mean "no fix yet".
    ''' </summary>
    Friend MobileLongitude As Double

    ''' <summary>
    ''' My Estimated location and confidence circle radius
    ''' </summary>
    ''' <remarks></remarks>
    Friend EstimatedLatitude As Double
    Friend EstimatedLongitude As Double
    Friend EstimatedRadius As Double

    Friend MaxPwrLatitude As Double
    Friend MaxPwrLongitude As Double

    Friend LastDrawnCirclePosition As PositionEstimate


    'for the DisplaysinglePoint Graph
    Friend Lines() As Integer   'the selection array for the power bar
    ''' <summary>
    ''' The Measurement points
    ''' </summary>
    ''' <remarks></remarks>
    Friend MeasPoints() As MeasurementPoint 'array for the measure power data point history--- this can use up a lot of mem

    ''' <summary>
    ''' the power bar selector
    ''' </summary>
    ''' <remarks></remarks>
    Dim PointSelector As Integer            'power bar
    ''' <summary>
    ''' Location on the metrics array
    ''' </summary>
    ''' <remarks></remarks>
    Friend PointCounter As Integer
    ''' <summary>
    ''' Replay index
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReplayIndex As Integer
    ''' <summary>
    ''' Monitor values
    ''' </summary>
    ''' <remarks></remarks>
    Dim MinPower As Single
    Dim MaxPower As Single
    Dim MinPowerActual As Single
    Dim MaxPowerActual As Single
    Dim Alpha As Single
    ''' <summary>
    ''' holds the Location estimator procedures
    ''' </summary>
    ''' <remarks></remarks>
    Dim Estimate As Estimation

    Dim MouseButttonUp As Boolean
    Dim boolShowVolume As Boolean

#End Region

#Region "Controls"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDisabledMessage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeakerToolStripLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SpeechToolStripLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TonesToolStripLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MapSourceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GoogleMapsInternetConnectionRequiredToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSourceMapsUserProvidedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents easyGISMap As EGIS.Controls.SFMap
    Friend WithEvents ProductInformationAndMapSourcesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMapCenter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SquelchLimitOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SquelchToolStripLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CaptureScreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparatorFixedProbeFile As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MinMaxToolStripLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents MinMaxHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MinHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaxHoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Setting TrackBar.Value outside Minimum..Maximum throws ArgumentException. The same holds for
    ''' tbVolume.
    ''' </summary>
    Friend WithEvents tbMinMaxPeriod As System.Windows.Forms.TrackBar
    Friend WithEvents lblMinMaxTime As System.Windows.Forms.Label
    Friend WithEvents lblDriveSlow As System.Windows.Forms.Label
    Friend WithEvents FoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensitiityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RuralToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SemiruralToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SuburbanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SemiurbanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UrbanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensitivityToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SingleEmitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BaiduMapsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GPSExternalToolStripLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearLocationEstimateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MapFileViewer As VisionAPI.ctlMapFileViewer

    Friend WithEvents OpenMapImageFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InstalledMapImageFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LocateFrequencyHopperToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PowerDetectionModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannelPowerdBmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FluxDensitydBmToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FluxDensitydBWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextColorGraph As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DefaultScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpperValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LowerValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ColorMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StandardColorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RedToGreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GreenToRedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblAntennaName As System.Windows.Forms.Label
    Friend WithEvents ShowColorInPowerIndicatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlFluxDensity As System.Windows.Forms.Panel
    Friend WithEvents lblFluxDensity As System.Windows.Forms.Label
    Friend WithEvents chkShowLocationWithFluxDensity As System.Windows.Forms.CheckBox
    Friend WithEvents ExportDriveLogToKMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#End Region

End Class
