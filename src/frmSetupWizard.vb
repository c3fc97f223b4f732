' Declares the controls, a timer and the private state fields of a Windows Forms dialog class. The
' class is marked for the Windows Forms designer. Every control field is declared WithEvents, so
' event procedures with Handles clauses attach to whichever control instance the field holds. The
' plain state fields start at their type defaults. The exception is the connection address, which
' is read from Sam.ConnectionIP when the form object is constructed, before any of its controls
' exist.
Imports System.Threading
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSetupWizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a different control to one of them moves its
    ''' Handles-bound event procedures to the new control, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents lblSensitivity As Label
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents pnlPerformance2 As Panel
    Friend WithEvents Label26 As Label
    Friend WithEvents radioGridLarge As RadioButton
    Friend WithEvents radioGridNormal As RadioButton
    Friend WithEvents Label29 As Label
    Friend WithEvents updnSquelchThreshold As NumericUpDown
    Friend WithEvents Label30 As Label
    Friend WithEvents chkSquelch As CheckBox
    Friend WithEvents Label33 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents lblPeakDetectThreshold As Label
    Friend WithEvents TrackBar2 As TrackBar
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents pnlUnitSetup1 As Panel
    Friend WithEvents lblUnitSetup1 As Label
    Friend WithEvents PictureBox4 As PictureBox
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread and only while Enabled is True, so
    ''' its handlers can read and change these controls without marshalling through Invoke.
    ''' </summary>
    Friend WithEvents TimerCaptureUnitScreen As System.Windows.Forms.Timer
    Friend WithEvents radioSPAPause As RadioButton
    Friend WithEvents radioSPARun As RadioButton
    Friend WithEvents radioSPASetupHelp As RadioButton
    Friend WithEvents lblCPWidthUnits As Label
    Friend WithEvents txtChPwrWidth As TextBox
    Friend WithEvents Label49 As Label
    Friend WithEvents cmboTraceMode As ComboBox
    Friend WithEvents cmboDetection As ComboBox
    Friend WithEvents radioPreampOff As RadioButton
    Friend WithEvents radioPreampOn As RadioButton
    Friend WithEvents Label47 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents txtRFOffset As TextBox
    Friend WithEvents Label42 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents txtRefLevel As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents lblSpanUnits As Label
    Friend WithEvents txtSpan As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents lblFreqUnits As Label
    Friend WithEvents txtFrequency As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents bttnReloadParams As Button
    Friend WithEvents bttnStoreSetup As Button
    Friend WithEvents cmboRecallSetup As ComboBox
    Friend WithEvents Label40 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents wbHelpViewer As WebBrowser
    Friend WithEvents pnlInstrumentHelp As Panel
    Friend WithEvents cmboVBW As ComboBox
    Friend WithEvents cmboRBW As ComboBox
    ''' <summary>
    ''' There are eight page buttons, bttnPage1 through bttnPage8, each with its own WithEvents
    ''' field, so a separate Handles clause can bind to each one.
    ''' </summary>
    Friend WithEvents bttnPage1 As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents bttnPage2 As Button
    Friend WithEvents bttnPage3 As Button
    Friend WithEvents bttnPage4 As Button
    Friend WithEvents bttnPage5 As Button
    Friend WithEvents bttnPage6 As Button
    Friend WithEvents bttnPage7 As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents bttnPage8 As Button
    Friend WithEvents pnlConnectionSetup As Panel
    Friend WithEvents Label60 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents lblTestStatus As Label
    Friend WithEvents lblTestResult As Label
    Friend WithEvents bttnSetDHCP As Button
    Friend WithEvents bttnSetIP As Button
    Friend WithEvents bttnGetIP As Button
    Friend WithEvents txtIPAddress As TextBox
    Friend WithEvents lblEthernet As Label
    Friend WithEvents lblUSBConnectString As Label
    Friend WithEvents bttnTestConnection As Button
    Friend WithEvents radioEthernet As RadioButton
    Friend WithEvents radioUSB As RadioButton
    Friend WithEvents Label48 As Label
    Friend WithEvents pnlNotSupported As Panel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents lblNotSupported As Label
    Friend WithEvents lblSPANotSupported As Label

    ''' <summary>
    ''' Dim at class level makes these fields Private to the form, and each one starts at its type
    ''' default until something assigns it: Integer fields start at 0.
    ''' </summary>
    Dim MaxPanels As Integer
    Dim CurrentPanel As Integer
    ''' <summary>
    ''' A String field starts as Nothing, not as an empty string, so code reading it before any
    ''' assignment must allow for Nothing.
    ''' </summary>
    Dim strVoice As String
    ''' <summary>
    ''' Boolean fields start as False, so any code that checks these fields sees False until some
    ''' other code sets them.
    ''' </summary>
    Dim boolLoading As Boolean
    Dim boolUpdatingBW As Boolean
    ' The connection address when the dialog was made, put back unless it closes with OK.
    Dim OpenedWithIP As String = Sam.ConnectionIP


#Region "Wizard Panel Text"
    ' *************************
    ' *** WIZARD TEXT ARRAY ***
    ' *************************
    Dim WizardText() As String

#End Region

End Class
