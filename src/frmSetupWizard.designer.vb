Partial Class frmSetupWizard
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlModeSettings = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radioSingleEmitter = New System.Windows.Forms.RadioButton()
        Me.lblSingleEmitterDescrip = New System.Windows.Forms.Label()
        Me.radioMultipleEmitter = New System.Windows.Forms.RadioButton()
        Me.lblMultipelEmitterDescrip = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.updnMultipleEmitterThreshold = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.radioSpectrumClearing = New System.Windows.Forms.RadioButton()
        Me.lblSpecClearingDescrip = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.updnSpectrumClearingThreshold = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkSpectrumClearingSaveImages = New System.Windows.Forms.CheckBox()
        Me.pnlAudioSettings = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkAudioTones = New System.Windows.Forms.CheckBox()
        Me.lblAudioTonesDescrip = New System.Windows.Forms.Label()
        Me.chkVoicePrompts = New System.Windows.Forms.CheckBox()
        Me.lblVoicePromptsDescrip = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.dropdownVoices = New System.Windows.Forms.ComboBox()
        Me.pnlViewSettings1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radioFont9 = New System.Windows.Forms.RadioButton()
        Me.radioFont10 = New System.Windows.Forms.RadioButton()
        Me.radioFont11 = New System.Windows.Forms.RadioButton()
        Me.radioFont12 = New System.Windows.Forms.RadioButton()
        Me.radioFont14 = New System.Windows.Forms.RadioButton()
        Me.radioFont16 = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbButtonSize = New System.Windows.Forms.TrackBar()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.bttnSize = New System.Windows.Forms.Button()
        Me.pnlViewSettings2 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkCrossHairs = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkGrowingBreadcrumbs = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.radioHeatMap = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.radioEstimationCircle = New System.Windows.Forms.RadioButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pnlPerformance1 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radioTraceNormal = New System.Windows.Forms.RadioButton()
        Me.radioTraceMinHold = New System.Windows.Forms.RadioButton()
        Me.radioTraceMaxHold = New System.Windows.Forms.RadioButton()
        Me.lblTraceModeDescription = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tbMinMaxPeriod = New System.Windows.Forms.TrackBar()
        Me.lblMinMaxTime = New System.Windows.Forms.Label()
        Me.chkLogWhenStopped = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pnlPerformance2 = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.lblSensitivity = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.lblPeakDetectThreshold = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.radioGridNormal = New System.Windows.Forms.RadioButton()
        Me.radioGridLarge = New System.Windows.Forms.RadioButton()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.chkSquelch = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.updnSquelchThreshold = New System.Windows.Forms.NumericUpDown()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.pnlConnectionSetup = New System.Windows.Forms.Panel()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.radioUSB = New System.Windows.Forms.RadioButton()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblUSBConnectString = New System.Windows.Forms.Label()
        Me.radioEthernet = New System.Windows.Forms.RadioButton()
        Me.lblEthernet = New System.Windows.Forms.Label()
        Me.txtIPAddress = New System.Windows.Forms.TextBox()
        Me.bttnGetIP = New System.Windows.Forms.Button()
        Me.bttnSetIP = New System.Windows.Forms.Button()
        Me.bttnSetDHCP = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.bttnTestConnection = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblTestStatus = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.lblTestResult = New System.Windows.Forms.Label()
        Me.pnlUnitSetup1 = New System.Windows.Forms.Panel()
        Me.lblUnitSetup1 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtFrequency = New System.Windows.Forms.TextBox()
        Me.lblFreqUnits = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtSpan = New System.Windows.Forms.TextBox()
        Me.lblSpanUnits = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cmboRBW = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cmboVBW = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtRefLevel = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtRFOffset = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtChPwrWidth = New System.Windows.Forms.TextBox()
        Me.lblCPWidthUnits = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.radioPreampOn = New System.Windows.Forms.RadioButton()
        Me.radioPreampOff = New System.Windows.Forms.RadioButton()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cmboDetection = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cmboTraceMode = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cmboRecallSetup = New System.Windows.Forms.ComboBox()
        Me.bttnStoreSetup = New System.Windows.Forms.Button()
        Me.bttnReloadParams = New System.Windows.Forms.Button()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.radioSPARun = New System.Windows.Forms.RadioButton()
        Me.radioSPAPause = New System.Windows.Forms.RadioButton()
        Me.radioSPASetupHelp = New System.Windows.Forms.RadioButton()
        Me.pnlInstrumentHelp = New System.Windows.Forms.Panel()
        Me.wbHelpViewer = New System.Windows.Forms.WebBrowser()
        Me.pnlNotSupported = New System.Windows.Forms.Panel()
        Me.lblNotSupported = New System.Windows.Forms.Label()
        Me.lblSPANotSupported = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.bttnPage1 = New System.Windows.Forms.Button()
        Me.bttnPage2 = New System.Windows.Forms.Button()
        Me.bttnPage3 = New System.Windows.Forms.Button()
        Me.bttnPage4 = New System.Windows.Forms.Button()
        Me.bttnPage5 = New System.Windows.Forms.Button()
        Me.bttnPage6 = New System.Windows.Forms.Button()
        Me.bttnPage7 = New System.Windows.Forms.Button()
        Me.bttnPage8 = New System.Windows.Forms.Button()
        Me.bttnPrevious = New System.Windows.Forms.Button()
        Me.bttnNext = New System.Windows.Forms.Button()
        Me.bttnFinish = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.TimerCaptureUnitScreen = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlModeSettings.SuspendLayout()
        Me.pnlAudioSettings.SuspendLayout()
        Me.pnlViewSettings1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlViewSettings2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlPerformance1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlPerformance2.SuspendLayout()
        Me.pnlConnectionSetup.SuspendLayout()
        Me.pnlUnitSetup1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnlInstrumentHelp.SuspendLayout()
        Me.pnlNotSupported.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.updnMultipleEmitterThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSpectrumClearingThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbButtonSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMinMaxPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updnSquelchThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlModeSettings
        '
        Me.pnlModeSettings.Controls.Add(Me.Label1)
        Me.pnlModeSettings.Controls.Add(Me.radioSingleEmitter)
        Me.pnlModeSettings.Controls.Add(Me.lblSingleEmitterDescrip)
        Me.pnlModeSettings.Controls.Add(Me.radioMultipleEmitter)
        Me.pnlModeSettings.Controls.Add(Me.lblMultipelEmitterDescrip)
        Me.pnlModeSettings.Controls.Add(Me.Label5)
        Me.pnlModeSettings.Controls.Add(Me.updnMultipleEmitterThreshold)
        Me.pnlModeSettings.Controls.Add(Me.Label7)
        Me.pnlModeSettings.Controls.Add(Me.radioSpectrumClearing)
        Me.pnlModeSettings.Controls.Add(Me.lblSpecClearingDescrip)
        Me.pnlModeSettings.Controls.Add(Me.Label6)
        Me.pnlModeSettings.Controls.Add(Me.updnSpectrumClearingThreshold)
        Me.pnlModeSettings.Controls.Add(Me.Label8)
        Me.pnlModeSettings.Controls.Add(Me.chkSpectrumClearingSaveImages)
        Me.pnlModeSettings.Location = New System.Drawing.Point(6, 12)
        Me.pnlModeSettings.Name = "pnlModeSettings"
        Me.pnlModeSettings.Size = New System.Drawing.Size(496, 340)
        Me.pnlModeSettings.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(480, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Operation mode: how the program looks for emitters."
        '
        'radioSingleEmitter
        '
        Me.radioSingleEmitter.AutoSize = True
        Me.radioSingleEmitter.Location = New System.Drawing.Point(16, 36)
        Me.radioSingleEmitter.Name = "radioSingleEmitter"
        Me.radioSingleEmitter.Size = New System.Drawing.Size(97, 17)
        Me.radioSingleEmitter.TabIndex = 1
        Me.radioSingleEmitter.Text = "Single Emitter"
        Me.radioSingleEmitter.UseVisualStyleBackColor = True
        '
        'lblSingleEmitterDescrip
        '
        Me.lblSingleEmitterDescrip.Location = New System.Drawing.Point(36, 58)
        Me.lblSingleEmitterDescrip.Name = "lblSingleEmitterDescrip"
        Me.lblSingleEmitterDescrip.Size = New System.Drawing.Size(444, 30)
        Me.lblSingleEmitterDescrip.TabIndex = 2
        Me.lblSingleEmitterDescrip.Text = "Locates one emitter from the channel power measured along the drive."
        '
        'radioMultipleEmitter
        '
        Me.radioMultipleEmitter.AutoSize = True
        Me.radioMultipleEmitter.Location = New System.Drawing.Point(16, 96)
        Me.radioMultipleEmitter.Name = "radioMultipleEmitter"
        Me.radioMultipleEmitter.Size = New System.Drawing.Size(105, 17)
        Me.radioMultipleEmitter.TabIndex = 3
        Me.radioMultipleEmitter.Text = "Multiple Emitter"
        Me.radioMultipleEmitter.UseVisualStyleBackColor = True
        '
        'lblMultipelEmitterDescrip
        '
        Me.lblMultipelEmitterDescrip.Location = New System.Drawing.Point(36, 118)
        Me.lblMultipelEmitterDescrip.Name = "lblMultipelEmitterDescrip"
        Me.lblMultipelEmitterDescrip.Size = New System.Drawing.Size(444, 30)
        Me.lblMultipelEmitterDescrip.TabIndex = 4
        Me.lblMultipelEmitterDescrip.Text = "Locates several emitters: a peak must rise above the local minimum on either side by the threshold."
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(36, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 20)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Threshold:"
        '
        'updnMultipleEmitterThreshold
        '
        Me.updnMultipleEmitterThreshold.Enabled = False
        Me.updnMultipleEmitterThreshold.Location = New System.Drawing.Point(100, 152)
        Me.updnMultipleEmitterThreshold.Name = "updnMultipleEmitterThreshold"
        Me.updnMultipleEmitterThreshold.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.updnMultipleEmitterThreshold.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnMultipleEmitterThreshold.Size = New System.Drawing.Size(60, 20)
        Me.updnMultipleEmitterThreshold.TabIndex = 6
        Me.updnMultipleEmitterThreshold.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(164, 154)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 20)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "dB"
        '
        'radioSpectrumClearing
        '
        Me.radioSpectrumClearing.AutoSize = True
        Me.radioSpectrumClearing.Location = New System.Drawing.Point(16, 186)
        Me.radioSpectrumClearing.Name = "radioSpectrumClearing"
        Me.radioSpectrumClearing.Size = New System.Drawing.Size(111, 17)
        Me.radioSpectrumClearing.TabIndex = 8
        Me.radioSpectrumClearing.Text = "Spectrum Clearing"
        Me.radioSpectrumClearing.UseVisualStyleBackColor = True
        '
        'lblSpecClearingDescrip
        '
        Me.lblSpecClearingDescrip.Location = New System.Drawing.Point(36, 208)
        Me.lblSpecClearingDescrip.Name = "lblSpecClearingDescrip"
        Me.lblSpecClearingDescrip.Size = New System.Drawing.Size(444, 30)
        Me.lblSpecClearingDescrip.TabIndex = 9
        Me.lblSpecClearingDescrip.Text = "Raises an alarm where the power is above the threshold."
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(36, 244)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 20)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Threshold:"
        '
        'updnSpectrumClearingThreshold
        '
        Me.updnSpectrumClearingThreshold.Enabled = False
        Me.updnSpectrumClearingThreshold.Location = New System.Drawing.Point(100, 242)
        Me.updnSpectrumClearingThreshold.Name = "updnSpectrumClearingThreshold"
        Me.updnSpectrumClearingThreshold.Maximum = New Decimal(New Integer() {20, 0, 0, -2147483648})
        Me.updnSpectrumClearingThreshold.Minimum = New Decimal(New Integer() {120, 0, 0, -2147483648})
        Me.updnSpectrumClearingThreshold.Size = New System.Drawing.Size(60, 20)
        Me.updnSpectrumClearingThreshold.TabIndex = 11
        Me.updnSpectrumClearingThreshold.Value = New Decimal(New Integer() {80, 0, 0, -2147483648})
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(164, 244)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 20)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "dBm"
        '
        'chkSpectrumClearingSaveImages
        '
        Me.chkSpectrumClearingSaveImages.AutoSize = True
        Me.chkSpectrumClearingSaveImages.Enabled = False
        Me.chkSpectrumClearingSaveImages.Location = New System.Drawing.Point(36, 272)
        Me.chkSpectrumClearingSaveImages.Name = "chkSpectrumClearingSaveImages"
        Me.chkSpectrumClearingSaveImages.Size = New System.Drawing.Size(160, 17)
        Me.chkSpectrumClearingSaveImages.TabIndex = 13
        Me.chkSpectrumClearingSaveImages.Text = "Save an image at each alarm"
        Me.chkSpectrumClearingSaveImages.UseVisualStyleBackColor = True
        '
        'pnlAudioSettings
        '
        Me.pnlAudioSettings.Controls.Add(Me.Label2)
        Me.pnlAudioSettings.Controls.Add(Me.chkAudioTones)
        Me.pnlAudioSettings.Controls.Add(Me.lblAudioTonesDescrip)
        Me.pnlAudioSettings.Controls.Add(Me.chkVoicePrompts)
        Me.pnlAudioSettings.Controls.Add(Me.lblVoicePromptsDescrip)
        Me.pnlAudioSettings.Controls.Add(Me.Label13)
        Me.pnlAudioSettings.Controls.Add(Me.dropdownVoices)
        Me.pnlAudioSettings.Location = New System.Drawing.Point(6, 12)
        Me.pnlAudioSettings.Name = "pnlAudioSettings"
        Me.pnlAudioSettings.Size = New System.Drawing.Size(496, 340)
        Me.pnlAudioSettings.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(480, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Audio: tones and spoken prompts while collecting."
        '
        'chkAudioTones
        '
        Me.chkAudioTones.AutoSize = True
        Me.chkAudioTones.Location = New System.Drawing.Point(16, 36)
        Me.chkAudioTones.Name = "chkAudioTones"
        Me.chkAudioTones.Size = New System.Drawing.Size(85, 17)
        Me.chkAudioTones.TabIndex = 1
        Me.chkAudioTones.Text = "Audio Tones"
        Me.chkAudioTones.UseVisualStyleBackColor = True
        '
        'lblAudioTonesDescrip
        '
        Me.lblAudioTonesDescrip.Location = New System.Drawing.Point(36, 58)
        Me.lblAudioTonesDescrip.Name = "lblAudioTonesDescrip"
        Me.lblAudioTonesDescrip.Size = New System.Drawing.Size(444, 30)
        Me.lblAudioTonesDescrip.TabIndex = 2
        Me.lblAudioTonesDescrip.Text = "Plays a tone whose pitch follows the measured power."
        '
        'chkVoicePrompts
        '
        Me.chkVoicePrompts.AutoSize = True
        Me.chkVoicePrompts.Location = New System.Drawing.Point(16, 96)
        Me.chkVoicePrompts.Name = "chkVoicePrompts"
        Me.chkVoicePrompts.Size = New System.Drawing.Size(95, 17)
        Me.chkVoicePrompts.TabIndex = 3
        Me.chkVoicePrompts.Text = "Voice Prompts"
        Me.chkVoicePrompts.UseVisualStyleBackColor = True
        '
        'lblVoicePromptsDescrip
        '
        Me.lblVoicePromptsDescrip.Location = New System.Drawing.Point(36, 118)
        Me.lblVoicePromptsDescrip.Name = "lblVoicePromptsDescrip"
        Me.lblVoicePromptsDescrip.Size = New System.Drawing.Size(444, 30)
        Me.lblVoicePromptsDescrip.TabIndex = 4
        Me.lblVoicePromptsDescrip.Text = "Speaks the power and the way to the emitter."
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(36, 158)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 20)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Voice:"
        '
        'dropdownVoices
        '
        Me.dropdownVoices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dropdownVoices.Location = New System.Drawing.Point(100, 155)
        Me.dropdownVoices.Name = "dropdownVoices"
        Me.dropdownVoices.Size = New System.Drawing.Size(250, 21)
        Me.dropdownVoices.TabIndex = 6
        '
        'pnlViewSettings1
        '
        Me.pnlViewSettings1.Controls.Add(Me.Label3)
        Me.pnlViewSettings1.Controls.Add(Me.GroupBox1)
        Me.pnlViewSettings1.Controls.Add(Me.Label4)
        Me.pnlViewSettings1.Controls.Add(Me.Label9)
        Me.pnlViewSettings1.Controls.Add(Me.tbButtonSize)
        Me.pnlViewSettings1.Controls.Add(Me.Label11)
        Me.pnlViewSettings1.Controls.Add(Me.bttnSize)
        Me.pnlViewSettings1.Location = New System.Drawing.Point(6, 12)
        Me.pnlViewSettings1.Name = "pnlViewSettings1"
        Me.pnlViewSettings1.Size = New System.Drawing.Size(496, 340)
        Me.pnlViewSettings1.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(480, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "View: menu font size and button size."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radioFont9)
        Me.GroupBox1.Controls.Add(Me.radioFont10)
        Me.GroupBox1.Controls.Add(Me.radioFont11)
        Me.GroupBox1.Controls.Add(Me.radioFont12)
        Me.GroupBox1.Controls.Add(Me.radioFont14)
        Me.GroupBox1.Controls.Add(Me.radioFont16)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(470, 76)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.Text = "Menu Font Size"
        Me.GroupBox1.TabStop = False
        '
        'radioFont9
        '
        Me.radioFont9.AutoSize = True
        Me.radioFont9.Location = New System.Drawing.Point(12, 20)
        Me.radioFont9.Name = "radioFont9"
        Me.radioFont9.Size = New System.Drawing.Size(48, 17)
        Me.radioFont9.TabIndex = 0
        Me.radioFont9.Text = "9 pt"
        Me.radioFont9.UseVisualStyleBackColor = True
        '
        'radioFont10
        '
        Me.radioFont10.AutoSize = True
        Me.radioFont10.Location = New System.Drawing.Point(88, 20)
        Me.radioFont10.Name = "radioFont10"
        Me.radioFont10.Size = New System.Drawing.Size(48, 17)
        Me.radioFont10.TabIndex = 1
        Me.radioFont10.Text = "10 pt"
        Me.radioFont10.UseVisualStyleBackColor = True
        '
        'radioFont11
        '
        Me.radioFont11.AutoSize = True
        Me.radioFont11.Location = New System.Drawing.Point(164, 20)
        Me.radioFont11.Name = "radioFont11"
        Me.radioFont11.Size = New System.Drawing.Size(48, 17)
        Me.radioFont11.TabIndex = 2
        Me.radioFont11.Text = "11 pt"
        Me.radioFont11.UseVisualStyleBackColor = True
        '
        'radioFont12
        '
        Me.radioFont12.AutoSize = True
        Me.radioFont12.Location = New System.Drawing.Point(240, 20)
        Me.radioFont12.Name = "radioFont12"
        Me.radioFont12.Size = New System.Drawing.Size(48, 17)
        Me.radioFont12.TabIndex = 3
        Me.radioFont12.Text = "12 pt"
        Me.radioFont12.UseVisualStyleBackColor = True
        '
        'radioFont14
        '
        Me.radioFont14.AutoSize = True
        Me.radioFont14.Location = New System.Drawing.Point(316, 20)
        Me.radioFont14.Name = "radioFont14"
        Me.radioFont14.Size = New System.Drawing.Size(48, 17)
        Me.radioFont14.TabIndex = 4
        Me.radioFont14.Text = "14 pt"
        Me.radioFont14.UseVisualStyleBackColor = True
        '
        'radioFont16
        '
        Me.radioFont16.AutoSize = True
        Me.radioFont16.Location = New System.Drawing.Point(392, 20)
        Me.radioFont16.Name = "radioFont16"
        Me.radioFont16.Size = New System.Drawing.Size(48, 17)
        Me.radioFont16.TabIndex = 5
        Me.radioFont16.Text = "16 pt"
        Me.radioFont16.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(446, 20)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "The size of the text in the menus."
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(464, 20)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Button Size: the size of the main window's buttons."
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 158)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 20)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Large"
        '
        'tbButtonSize
        '
        Me.tbButtonSize.AutoSize = False
        Me.tbButtonSize.Location = New System.Drawing.Point(60, 152)
        Me.tbButtonSize.Name = "tbButtonSize"
        Me.tbButtonSize.Maximum = 4
        Me.tbButtonSize.Minimum = 1
        Me.tbButtonSize.Size = New System.Drawing.Size(160, 30)
        Me.tbButtonSize.TabIndex = 4
        Me.tbButtonSize.Value = 1
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(226, 158)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 20)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Small"
        '
        'bttnSize
        '
        Me.bttnSize.Location = New System.Drawing.Point(300, 152)
        Me.bttnSize.Name = "bttnSize"
        Me.bttnSize.Size = New System.Drawing.Size(128, 128)
        Me.bttnSize.TabIndex = 6
        Me.bttnSize.Text = ""
        Me.bttnSize.UseVisualStyleBackColor = True
        '
        'pnlViewSettings2
        '
        Me.pnlViewSettings2.Controls.Add(Me.Label16)
        Me.pnlViewSettings2.Controls.Add(Me.chkCrossHairs)
        Me.pnlViewSettings2.Controls.Add(Me.Label12)
        Me.pnlViewSettings2.Controls.Add(Me.chkGrowingBreadcrumbs)
        Me.pnlViewSettings2.Controls.Add(Me.Label14)
        Me.pnlViewSettings2.Controls.Add(Me.GroupBox3)
        Me.pnlViewSettings2.Location = New System.Drawing.Point(6, 12)
        Me.pnlViewSettings2.Name = "pnlViewSettings2"
        Me.pnlViewSettings2.Size = New System.Drawing.Size(496, 340)
        Me.pnlViewSettings2.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(480, 20)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "View: what the map shows."
        '
        'chkCrossHairs
        '
        Me.chkCrossHairs.AutoSize = True
        Me.chkCrossHairs.Location = New System.Drawing.Point(16, 36)
        Me.chkCrossHairs.Name = "chkCrossHairs"
        Me.chkCrossHairs.Size = New System.Drawing.Size(110, 17)
        Me.chkCrossHairs.TabIndex = 1
        Me.chkCrossHairs.Text = "Show Cross Hairs"
        Me.chkCrossHairs.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(36, 58)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(444, 20)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Draws cross hairs at the centre of the map."
        '
        'chkGrowingBreadcrumbs
        '
        Me.chkGrowingBreadcrumbs.AutoSize = True
        Me.chkGrowingBreadcrumbs.Location = New System.Drawing.Point(16, 86)
        Me.chkGrowingBreadcrumbs.Name = "chkGrowingBreadcrumbs"
        Me.chkGrowingBreadcrumbs.Size = New System.Drawing.Size(130, 17)
        Me.chkGrowingBreadcrumbs.TabIndex = 3
        Me.chkGrowingBreadcrumbs.Text = "Growing Breadcrumbs"
        Me.chkGrowingBreadcrumbs.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(36, 108)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(444, 20)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Draws the breadcrumbs larger where the power is higher."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radioHeatMap)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.radioEstimationCircle)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 140)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(470, 196)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.Text = "Location Estimate"
        Me.GroupBox3.TabStop = False
        '
        'radioHeatMap
        '
        Me.radioHeatMap.AutoSize = True
        Me.radioHeatMap.Location = New System.Drawing.Point(12, 22)
        Me.radioHeatMap.Name = "radioHeatMap"
        Me.radioHeatMap.Size = New System.Drawing.Size(75, 17)
        Me.radioHeatMap.TabIndex = 0
        Me.radioHeatMap.Text = "Heat Map"
        Me.radioHeatMap.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(12, 46)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(210, 100)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(12, 150)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(210, 40)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Colours the grid squares by the power measured in them."
        '
        'radioEstimationCircle
        '
        Me.radioEstimationCircle.AutoSize = True
        Me.radioEstimationCircle.Location = New System.Drawing.Point(244, 22)
        Me.radioEstimationCircle.Name = "radioEstimationCircle"
        Me.radioEstimationCircle.Size = New System.Drawing.Size(110, 17)
        Me.radioEstimationCircle.TabIndex = 3
        Me.radioEstimationCircle.Text = "Estimation Circle"
        Me.radioEstimationCircle.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(244, 46)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(210, 100)
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(244, 150)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(210, 40)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Draws a circle around the estimated location."
        '
        'pnlPerformance1
        '
        Me.pnlPerformance1.Controls.Add(Me.Label21)
        Me.pnlPerformance1.Controls.Add(Me.GroupBox2)
        Me.pnlPerformance1.Controls.Add(Me.chkLogWhenStopped)
        Me.pnlPerformance1.Controls.Add(Me.Label15)
        Me.pnlPerformance1.Location = New System.Drawing.Point(6, 12)
        Me.pnlPerformance1.Name = "pnlPerformance1"
        Me.pnlPerformance1.Size = New System.Drawing.Size(496, 340)
        Me.pnlPerformance1.TabIndex = 4
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(480, 20)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Trace hold and logging."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radioTraceNormal)
        Me.GroupBox2.Controls.Add(Me.radioTraceMinHold)
        Me.GroupBox2.Controls.Add(Me.radioTraceMaxHold)
        Me.GroupBox2.Controls.Add(Me.lblTraceModeDescription)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.tbMinMaxPeriod)
        Me.GroupBox2.Controls.Add(Me.lblMinMaxTime)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 36)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(470, 150)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Trace Mode"
        Me.GroupBox2.TabStop = False
        '
        'radioTraceNormal
        '
        Me.radioTraceNormal.AutoSize = True
        Me.radioTraceNormal.Checked = True
        Me.radioTraceNormal.Location = New System.Drawing.Point(12, 22)
        Me.radioTraceNormal.Name = "radioTraceNormal"
        Me.radioTraceNormal.Size = New System.Drawing.Size(58, 17)
        Me.radioTraceNormal.TabIndex = 0
        Me.radioTraceNormal.TabStop = True
        Me.radioTraceNormal.Text = "Normal"
        Me.radioTraceNormal.UseVisualStyleBackColor = True
        '
        'radioTraceMinHold
        '
        Me.radioTraceMinHold.AutoSize = True
        Me.radioTraceMinHold.Location = New System.Drawing.Point(12, 46)
        Me.radioTraceMinHold.Name = "radioTraceMinHold"
        Me.radioTraceMinHold.Size = New System.Drawing.Size(67, 17)
        Me.radioTraceMinHold.TabIndex = 1
        Me.radioTraceMinHold.Text = "Min Hold"
        Me.radioTraceMinHold.UseVisualStyleBackColor = True
        '
        'radioTraceMaxHold
        '
        Me.radioTraceMaxHold.AutoSize = True
        Me.radioTraceMaxHold.Location = New System.Drawing.Point(12, 70)
        Me.radioTraceMaxHold.Name = "radioTraceMaxHold"
        Me.radioTraceMaxHold.Size = New System.Drawing.Size(70, 17)
        Me.radioTraceMaxHold.TabIndex = 2
        Me.radioTraceMaxHold.Text = "Max Hold"
        Me.radioTraceMaxHold.UseVisualStyleBackColor = True
        '
        'lblTraceModeDescription
        '
        Me.lblTraceModeDescription.Location = New System.Drawing.Point(130, 22)
        Me.lblTraceModeDescription.Name = "lblTraceModeDescription"
        Me.lblTraceModeDescription.Size = New System.Drawing.Size(330, 66)
        Me.lblTraceModeDescription.TabIndex = 3
        Me.lblTraceModeDescription.Text = "Min Hold and Max Hold keep the lowest or highest power measured over the hold period."
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(12, 108)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(70, 20)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Hold period:"
        '
        'tbMinMaxPeriod
        '
        Me.tbMinMaxPeriod.AutoSize = False
        Me.tbMinMaxPeriod.Location = New System.Drawing.Point(86, 102)
        Me.tbMinMaxPeriod.Name = "tbMinMaxPeriod"
        Me.tbMinMaxPeriod.Maximum = 15
        Me.tbMinMaxPeriod.Minimum = 1
        Me.tbMinMaxPeriod.Size = New System.Drawing.Size(200, 30)
        Me.tbMinMaxPeriod.TabIndex = 5
        Me.tbMinMaxPeriod.Value = 5
        Me.tbMinMaxPeriod.Visible = False
        '
        'lblMinMaxTime
        '
        Me.lblMinMaxTime.Location = New System.Drawing.Point(292, 108)
        Me.lblMinMaxTime.Name = "lblMinMaxTime"
        Me.lblMinMaxTime.Size = New System.Drawing.Size(60, 20)
        Me.lblMinMaxTime.TabIndex = 6
        Me.lblMinMaxTime.Text = "5 s"
        Me.lblMinMaxTime.Visible = False
        '
        'chkLogWhenStopped
        '
        Me.chkLogWhenStopped.AutoSize = True
        Me.chkLogWhenStopped.Location = New System.Drawing.Point(16, 202)
        Me.chkLogWhenStopped.Name = "chkLogWhenStopped"
        Me.chkLogWhenStopped.Size = New System.Drawing.Size(115, 17)
        Me.chkLogWhenStopped.TabIndex = 2
        Me.chkLogWhenStopped.Text = "Log When Stopped"
        Me.chkLogWhenStopped.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(36, 224)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(444, 30)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Keeps storing measurement points while the vehicle is not moving."
        '
        'pnlPerformance2
        '
        Me.pnlPerformance2.Controls.Add(Me.Label26)
        Me.pnlPerformance2.Controls.Add(Me.Label18)
        Me.pnlPerformance2.Controls.Add(Me.TrackBar1)
        Me.pnlPerformance2.Controls.Add(Me.lblSensitivity)
        Me.pnlPerformance2.Controls.Add(Me.Label20)
        Me.pnlPerformance2.Controls.Add(Me.Label24)
        Me.pnlPerformance2.Controls.Add(Me.TrackBar2)
        Me.pnlPerformance2.Controls.Add(Me.lblPeakDetectThreshold)
        Me.pnlPerformance2.Controls.Add(Me.Label25)
        Me.pnlPerformance2.Controls.Add(Me.Label22)
        Me.pnlPerformance2.Controls.Add(Me.radioGridNormal)
        Me.pnlPerformance2.Controls.Add(Me.radioGridLarge)
        Me.pnlPerformance2.Controls.Add(Me.Label29)
        Me.pnlPerformance2.Controls.Add(Me.PictureBox3)
        Me.pnlPerformance2.Controls.Add(Me.chkSquelch)
        Me.pnlPerformance2.Controls.Add(Me.Label33)
        Me.pnlPerformance2.Controls.Add(Me.updnSquelchThreshold)
        Me.pnlPerformance2.Controls.Add(Me.Label30)
        Me.pnlPerformance2.Controls.Add(Me.Label34)
        Me.pnlPerformance2.Location = New System.Drawing.Point(6, 12)
        Me.pnlPerformance2.Name = "pnlPerformance2"
        Me.pnlPerformance2.Size = New System.Drawing.Size(496, 340)
        Me.pnlPerformance2.TabIndex = 5
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(480, 20)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Sensitivity, peak detection, search grid and squelch."
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 42)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(90, 20)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Sensitivity:"
        '
        'TrackBar1
        '
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Location = New System.Drawing.Point(110, 36)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Maximum = 5
        Me.TrackBar1.Minimum = 0
        Me.TrackBar1.Size = New System.Drawing.Size(180, 30)
        Me.TrackBar1.TabIndex = 2
        Me.TrackBar1.Value = 0
        '
        'lblSensitivity
        '
        Me.lblSensitivity.Location = New System.Drawing.Point(296, 42)
        Me.lblSensitivity.Name = "lblSensitivity"
        Me.lblSensitivity.Size = New System.Drawing.Size(190, 30)
        Me.lblSensitivity.TabIndex = 3
        Me.lblSensitivity.Text = "Full Sensitivity (No Averaging)"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(16, 70)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(464, 20)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "More averaging steadies the power in busy areas; less keeps weak signals."
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 106)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 20)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "Peak Threshold:"
        '
        'TrackBar2
        '
        Me.TrackBar2.AutoSize = False
        Me.TrackBar2.Location = New System.Drawing.Point(110, 100)
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Maximum = 2
        Me.TrackBar2.Minimum = 0
        Me.TrackBar2.Size = New System.Drawing.Size(180, 30)
        Me.TrackBar2.TabIndex = 6
        Me.TrackBar2.Value = 2
        '
        'lblPeakDetectThreshold
        '
        Me.lblPeakDetectThreshold.Location = New System.Drawing.Point(296, 106)
        Me.lblPeakDetectThreshold.Name = "lblPeakDetectThreshold"
        Me.lblPeakDetectThreshold.Size = New System.Drawing.Size(190, 30)
        Me.lblPeakDetectThreshold.TabIndex = 7
        Me.lblPeakDetectThreshold.Text = "High (Usually Set To High)"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(16, 134)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(464, 20)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "The level a power peak must reach to be taken as the emitter."
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(16, 170)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(90, 20)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Search Grid:"
        '
        'radioGridNormal
        '
        Me.radioGridNormal.AutoSize = True
        Me.radioGridNormal.Location = New System.Drawing.Point(110, 170)
        Me.radioGridNormal.Name = "radioGridNormal"
        Me.radioGridNormal.Size = New System.Drawing.Size(58, 17)
        Me.radioGridNormal.TabIndex = 10
        Me.radioGridNormal.Text = "Normal"
        Me.radioGridNormal.UseVisualStyleBackColor = True
        '
        'radioGridLarge
        '
        Me.radioGridLarge.AutoSize = True
        Me.radioGridLarge.Location = New System.Drawing.Point(190, 170)
        Me.radioGridLarge.Name = "radioGridLarge"
        Me.radioGridLarge.Size = New System.Drawing.Size(52, 17)
        Me.radioGridLarge.TabIndex = 11
        Me.radioGridLarge.Text = "Large"
        Me.radioGridLarge.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(16, 194)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(340, 20)
        Me.Label29.TabIndex = 12
        Me.Label29.Text = "A large grid covers a wider area around the drive."
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Location = New System.Drawing.Point(366, 166)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(120, 60)
        Me.PictureBox3.TabIndex = 13
        Me.PictureBox3.TabStop = False
        '
        'chkSquelch
        '
        Me.chkSquelch.AutoSize = True
        Me.chkSquelch.Location = New System.Drawing.Point(16, 244)
        Me.chkSquelch.Name = "chkSquelch"
        Me.chkSquelch.Size = New System.Drawing.Size(64, 17)
        Me.chkSquelch.TabIndex = 14
        Me.chkSquelch.Text = "Squelch"
        Me.chkSquelch.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(110, 246)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(40, 20)
        Me.Label33.TabIndex = 15
        Me.Label33.Text = "Limit:"
        '
        'updnSquelchThreshold
        '
        Me.updnSquelchThreshold.DecimalPlaces = 1
        Me.updnSquelchThreshold.Enabled = False
        Me.updnSquelchThreshold.Location = New System.Drawing.Point(150, 244)
        Me.updnSquelchThreshold.Name = "updnSquelchThreshold"
        Me.updnSquelchThreshold.Maximum = New Decimal(New Integer() {20, 0, 0, -2147483648})
        Me.updnSquelchThreshold.Minimum = New Decimal(New Integer() {200, 0, 0, -2147483648})
        Me.updnSquelchThreshold.Size = New System.Drawing.Size(60, 20)
        Me.updnSquelchThreshold.TabIndex = 16
        Me.updnSquelchThreshold.Value = New Decimal(New Integer() {200, 0, 0, -2147483648})
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(214, 246)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(40, 20)
        Me.Label30.TabIndex = 17
        Me.Label30.Text = "dBm"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(16, 272)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(464, 20)
        Me.Label34.TabIndex = 18
        Me.Label34.Text = "Power readings below the limit are left out of the data."
        '
        'pnlConnectionSetup
        '
        Me.pnlConnectionSetup.Controls.Add(Me.Label60)
        Me.pnlConnectionSetup.Controls.Add(Me.Label38)
        Me.pnlConnectionSetup.Controls.Add(Me.radioUSB)
        Me.pnlConnectionSetup.Controls.Add(Me.Label28)
        Me.pnlConnectionSetup.Controls.Add(Me.lblUSBConnectString)
        Me.pnlConnectionSetup.Controls.Add(Me.radioEthernet)
        Me.pnlConnectionSetup.Controls.Add(Me.lblEthernet)
        Me.pnlConnectionSetup.Controls.Add(Me.txtIPAddress)
        Me.pnlConnectionSetup.Controls.Add(Me.bttnGetIP)
        Me.pnlConnectionSetup.Controls.Add(Me.bttnSetIP)
        Me.pnlConnectionSetup.Controls.Add(Me.bttnSetDHCP)
        Me.pnlConnectionSetup.Controls.Add(Me.Label31)
        Me.pnlConnectionSetup.Controls.Add(Me.Label35)
        Me.pnlConnectionSetup.Controls.Add(Me.bttnTestConnection)
        Me.pnlConnectionSetup.Controls.Add(Me.Label36)
        Me.pnlConnectionSetup.Controls.Add(Me.lblTestStatus)
        Me.pnlConnectionSetup.Controls.Add(Me.Label48)
        Me.pnlConnectionSetup.Controls.Add(Me.lblTestResult)
        Me.pnlConnectionSetup.Location = New System.Drawing.Point(6, 12)
        Me.pnlConnectionSetup.Name = "pnlConnectionSetup"
        Me.pnlConnectionSetup.Size = New System.Drawing.Size(496, 340)
        Me.pnlConnectionSetup.TabIndex = 6
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(8, 8)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(480, 20)
        Me.Label60.TabIndex = 0
        Me.Label60.Text = "Spectrum analyzer connection."
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 32)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(480, 20)
        Me.Label38.TabIndex = 1
        Me.Label38.Text = "The analyzer is reached by USB or by Ethernet; test the connection before collecting."
        '
        'radioUSB
        '
        Me.radioUSB.AutoSize = True
        Me.radioUSB.Location = New System.Drawing.Point(16, 64)
        Me.radioUSB.Name = "radioUSB"
        Me.radioUSB.Size = New System.Drawing.Size(47, 17)
        Me.radioUSB.TabIndex = 2
        Me.radioUSB.Text = "USB"
        Me.radioUSB.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(36, 88)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(90, 20)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "VISA resource:"
        '
        'lblUSBConnectString
        '
        Me.lblUSBConnectString.Location = New System.Drawing.Point(130, 88)
        Me.lblUSBConnectString.Name = "lblUSBConnectString"
        Me.lblUSBConnectString.Size = New System.Drawing.Size(350, 20)
        Me.lblUSBConnectString.TabIndex = 4
        Me.lblUSBConnectString.Text = ""
        '
        'radioEthernet
        '
        Me.radioEthernet.AutoSize = True
        Me.radioEthernet.Location = New System.Drawing.Point(16, 120)
        Me.radioEthernet.Name = "radioEthernet"
        Me.radioEthernet.Size = New System.Drawing.Size(65, 17)
        Me.radioEthernet.TabIndex = 5
        Me.radioEthernet.Text = "Ethernet"
        Me.radioEthernet.UseVisualStyleBackColor = True
        '
        'lblEthernet
        '
        Me.lblEthernet.Location = New System.Drawing.Point(36, 147)
        Me.lblEthernet.Name = "lblEthernet"
        Me.lblEthernet.Size = New System.Drawing.Size(90, 20)
        Me.lblEthernet.TabIndex = 6
        Me.lblEthernet.Text = "IP Address:"
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(130, 144)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.MaxLength = 15
        Me.txtIPAddress.Size = New System.Drawing.Size(120, 20)
        Me.txtIPAddress.TabIndex = 7
        '
        'bttnGetIP
        '
        Me.bttnGetIP.Location = New System.Drawing.Point(256, 142)
        Me.bttnGetIP.Name = "bttnGetIP"
        Me.bttnGetIP.Size = New System.Drawing.Size(70, 24)
        Me.bttnGetIP.TabIndex = 8
        Me.bttnGetIP.Text = "Get IP"
        Me.bttnGetIP.UseVisualStyleBackColor = True
        '
        'bttnSetIP
        '
        Me.bttnSetIP.Location = New System.Drawing.Point(332, 142)
        Me.bttnSetIP.Name = "bttnSetIP"
        Me.bttnSetIP.Size = New System.Drawing.Size(70, 24)
        Me.bttnSetIP.TabIndex = 9
        Me.bttnSetIP.Text = "Set IP"
        Me.bttnSetIP.UseVisualStyleBackColor = True
        '
        'bttnSetDHCP
        '
        Me.bttnSetDHCP.Location = New System.Drawing.Point(408, 142)
        Me.bttnSetDHCP.Name = "bttnSetDHCP"
        Me.bttnSetDHCP.Size = New System.Drawing.Size(70, 24)
        Me.bttnSetDHCP.TabIndex = 10
        Me.bttnSetDHCP.Text = "Set DHCP"
        Me.bttnSetDHCP.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(36, 174)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(444, 30)
        Me.Label31.TabIndex = 11
        Me.Label31.Text = "Get IP reads the analyzer's address. Set IP gives the analyzer this fixed address; Set DHCP lets a DHCP server give it one."
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(36, 208)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(444, 20)
        Me.Label35.TabIndex = 12
        Me.Label35.Text = "The program talks to the analyzer on TCP port 9001."
        '
        'bttnTestConnection
        '
        Me.bttnTestConnection.Location = New System.Drawing.Point(16, 244)
        Me.bttnTestConnection.Name = "bttnTestConnection"
        Me.bttnTestConnection.Size = New System.Drawing.Size(110, 24)
        Me.bttnTestConnection.TabIndex = 13
        Me.bttnTestConnection.Text = "Test Connection"
        Me.bttnTestConnection.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(136, 249)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(50, 20)
        Me.Label36.TabIndex = 14
        Me.Label36.Text = "Status:"
        '
        'lblTestStatus
        '
        Me.lblTestStatus.Location = New System.Drawing.Point(190, 249)
        Me.lblTestStatus.Name = "lblTestStatus"
        Me.lblTestStatus.Size = New System.Drawing.Size(300, 20)
        Me.lblTestStatus.TabIndex = 15
        Me.lblTestStatus.Text = ""
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(136, 273)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(50, 20)
        Me.Label48.TabIndex = 16
        Me.Label48.Text = "Result:"
        '
        'lblTestResult
        '
        Me.lblTestResult.Location = New System.Drawing.Point(190, 273)
        Me.lblTestResult.Name = "lblTestResult"
        Me.lblTestResult.Size = New System.Drawing.Size(300, 20)
        Me.lblTestResult.TabIndex = 17
        Me.lblTestResult.Text = ""
        '
        'pnlUnitSetup1
        '
        Me.pnlUnitSetup1.Controls.Add(Me.lblUnitSetup1)
        Me.pnlUnitSetup1.Controls.Add(Me.Label27)
        Me.pnlUnitSetup1.Controls.Add(Me.txtFrequency)
        Me.pnlUnitSetup1.Controls.Add(Me.lblFreqUnits)
        Me.pnlUnitSetup1.Controls.Add(Me.Label32)
        Me.pnlUnitSetup1.Controls.Add(Me.txtSpan)
        Me.pnlUnitSetup1.Controls.Add(Me.lblSpanUnits)
        Me.pnlUnitSetup1.Controls.Add(Me.Label37)
        Me.pnlUnitSetup1.Controls.Add(Me.cmboRBW)
        Me.pnlUnitSetup1.Controls.Add(Me.Label39)
        Me.pnlUnitSetup1.Controls.Add(Me.cmboVBW)
        Me.pnlUnitSetup1.Controls.Add(Me.Label43)
        Me.pnlUnitSetup1.Controls.Add(Me.txtRefLevel)
        Me.pnlUnitSetup1.Controls.Add(Me.Label44)
        Me.pnlUnitSetup1.Controls.Add(Me.Label41)
        Me.pnlUnitSetup1.Controls.Add(Me.txtRFOffset)
        Me.pnlUnitSetup1.Controls.Add(Me.Label42)
        Me.pnlUnitSetup1.Controls.Add(Me.Label49)
        Me.pnlUnitSetup1.Controls.Add(Me.txtChPwrWidth)
        Me.pnlUnitSetup1.Controls.Add(Me.lblCPWidthUnits)
        Me.pnlUnitSetup1.Controls.Add(Me.Label45)
        Me.pnlUnitSetup1.Controls.Add(Me.radioPreampOn)
        Me.pnlUnitSetup1.Controls.Add(Me.radioPreampOff)
        Me.pnlUnitSetup1.Controls.Add(Me.Label46)
        Me.pnlUnitSetup1.Controls.Add(Me.cmboDetection)
        Me.pnlUnitSetup1.Controls.Add(Me.Label47)
        Me.pnlUnitSetup1.Controls.Add(Me.cmboTraceMode)
        Me.pnlUnitSetup1.Controls.Add(Me.Label40)
        Me.pnlUnitSetup1.Controls.Add(Me.cmboRecallSetup)
        Me.pnlUnitSetup1.Controls.Add(Me.bttnStoreSetup)
        Me.pnlUnitSetup1.Controls.Add(Me.bttnReloadParams)
        Me.pnlUnitSetup1.Controls.Add(Me.PictureBox4)
        Me.pnlUnitSetup1.Controls.Add(Me.GroupBox4)
        Me.pnlUnitSetup1.Controls.Add(Me.pnlInstrumentHelp)
        Me.pnlUnitSetup1.Controls.Add(Me.pnlNotSupported)
        Me.pnlUnitSetup1.Location = New System.Drawing.Point(6, 12)
        Me.pnlUnitSetup1.Name = "pnlUnitSetup1"
        Me.pnlUnitSetup1.Size = New System.Drawing.Size(496, 340)
        Me.pnlUnitSetup1.TabIndex = 7
        '
        'lblUnitSetup1
        '
        Me.lblUnitSetup1.Location = New System.Drawing.Point(8, 8)
        Me.lblUnitSetup1.Name = "lblUnitSetup1"
        Me.lblUnitSetup1.Size = New System.Drawing.Size(480, 20)
        Me.lblUnitSetup1.TabIndex = 0
        Me.lblUnitSetup1.Text = "Instrument setup: point at a field for help; press Enter to send a value."
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 39)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 20)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "Frequency:"
        '
        'txtFrequency
        '
        Me.txtFrequency.Location = New System.Drawing.Point(90, 36)
        Me.txtFrequency.Name = "txtFrequency"
        Me.txtFrequency.Size = New System.Drawing.Size(100, 20)
        Me.txtFrequency.TabIndex = 2
        '
        'lblFreqUnits
        '
        Me.lblFreqUnits.Location = New System.Drawing.Point(194, 39)
        Me.lblFreqUnits.Name = "lblFreqUnits"
        Me.lblFreqUnits.Size = New System.Drawing.Size(40, 20)
        Me.lblFreqUnits.TabIndex = 3
        Me.lblFreqUnits.Text = "MHz"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(8, 63)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(80, 20)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Span:"
        '
        'txtSpan
        '
        Me.txtSpan.Location = New System.Drawing.Point(90, 60)
        Me.txtSpan.Name = "txtSpan"
        Me.txtSpan.Size = New System.Drawing.Size(100, 20)
        Me.txtSpan.TabIndex = 5
        '
        'lblSpanUnits
        '
        Me.lblSpanUnits.Location = New System.Drawing.Point(194, 63)
        Me.lblSpanUnits.Name = "lblSpanUnits"
        Me.lblSpanUnits.Size = New System.Drawing.Size(40, 20)
        Me.lblSpanUnits.TabIndex = 6
        Me.lblSpanUnits.Text = "MHz"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 87)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(80, 20)
        Me.Label37.TabIndex = 7
        Me.Label37.Text = "RBW:"
        '
        'cmboRBW
        '
        Me.cmboRBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboRBW.Items.AddRange(New Object() {"Auto", "1 Hz", "3 Hz", "10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHz"})
        Me.cmboRBW.Location = New System.Drawing.Point(90, 84)
        Me.cmboRBW.Name = "cmboRBW"
        Me.cmboRBW.Size = New System.Drawing.Size(100, 21)
        Me.cmboRBW.TabIndex = 8
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 111)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(80, 20)
        Me.Label39.TabIndex = 9
        Me.Label39.Text = "VBW:"
        '
        'cmboVBW
        '
        Me.cmboVBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboVBW.Items.AddRange(New Object() {"Auto", "1 Hz", "3 Hz", "10 Hz", "30 Hz", "100 Hz", "300 Hz", "1 kHz", "3 kHz", "10 kHz", "30 kHz", "100 kHz", "300 kHz", "1 MHz", "3 MHz"})
        Me.cmboVBW.Location = New System.Drawing.Point(90, 108)
        Me.cmboVBW.Name = "cmboVBW"
        Me.cmboVBW.Size = New System.Drawing.Size(100, 21)
        Me.cmboVBW.TabIndex = 10
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(8, 135)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(80, 20)
        Me.Label43.TabIndex = 11
        Me.Label43.Text = "Ref Level:"
        '
        'txtRefLevel
        '
        Me.txtRefLevel.Location = New System.Drawing.Point(90, 132)
        Me.txtRefLevel.Name = "txtRefLevel"
        Me.txtRefLevel.Size = New System.Drawing.Size(100, 20)
        Me.txtRefLevel.TabIndex = 12
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(194, 135)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(40, 20)
        Me.Label44.TabIndex = 13
        Me.Label44.Text = "dBm"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 159)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(80, 20)
        Me.Label41.TabIndex = 14
        Me.Label41.Text = "RF Offset:"
        '
        'txtRFOffset
        '
        Me.txtRFOffset.Location = New System.Drawing.Point(90, 156)
        Me.txtRFOffset.Name = "txtRFOffset"
        Me.txtRFOffset.Size = New System.Drawing.Size(100, 20)
        Me.txtRFOffset.TabIndex = 15
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(194, 159)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(40, 20)
        Me.Label42.TabIndex = 16
        Me.Label42.Text = "dB"
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(8, 183)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(80, 20)
        Me.Label49.TabIndex = 17
        Me.Label49.Text = "Ch Pwr Width:"
        '
        'txtChPwrWidth
        '
        Me.txtChPwrWidth.Location = New System.Drawing.Point(90, 180)
        Me.txtChPwrWidth.Name = "txtChPwrWidth"
        Me.txtChPwrWidth.Size = New System.Drawing.Size(100, 20)
        Me.txtChPwrWidth.TabIndex = 18
        '
        'lblCPWidthUnits
        '
        Me.lblCPWidthUnits.Location = New System.Drawing.Point(194, 183)
        Me.lblCPWidthUnits.Name = "lblCPWidthUnits"
        Me.lblCPWidthUnits.Size = New System.Drawing.Size(40, 20)
        Me.lblCPWidthUnits.TabIndex = 19
        Me.lblCPWidthUnits.Text = "kHz"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(8, 207)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(80, 20)
        Me.Label45.TabIndex = 20
        Me.Label45.Text = "Preamp:"
        '
        'radioPreampOn
        '
        Me.radioPreampOn.AutoSize = True
        Me.radioPreampOn.Location = New System.Drawing.Point(90, 206)
        Me.radioPreampOn.Name = "radioPreampOn"
        Me.radioPreampOn.Size = New System.Drawing.Size(39, 17)
        Me.radioPreampOn.TabIndex = 21
        Me.radioPreampOn.Text = "On"
        Me.radioPreampOn.UseVisualStyleBackColor = True
        '
        'radioPreampOff
        '
        Me.radioPreampOff.AutoSize = True
        Me.radioPreampOff.Location = New System.Drawing.Point(140, 206)
        Me.radioPreampOff.Name = "radioPreampOff"
        Me.radioPreampOff.Size = New System.Drawing.Size(39, 17)
        Me.radioPreampOff.TabIndex = 22
        Me.radioPreampOff.Text = "Off"
        Me.radioPreampOff.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(8, 231)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(80, 20)
        Me.Label46.TabIndex = 23
        Me.Label46.Text = "Detection:"
        '
        'cmboDetection
        '
        Me.cmboDetection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboDetection.Items.AddRange(New Object() {"Positive Peak", "RMS", "Negative Peak", "Sample", "Quasi-peak"})
        Me.cmboDetection.Location = New System.Drawing.Point(90, 228)
        Me.cmboDetection.Name = "cmboDetection"
        Me.cmboDetection.Size = New System.Drawing.Size(140, 21)
        Me.cmboDetection.TabIndex = 24
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(8, 255)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(80, 20)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "Trace Mode:"
        '
        'cmboTraceMode
        '
        Me.cmboTraceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboTraceMode.Items.AddRange(New Object() {"Normal", "Max Hold", "Min Hold", "Average"})
        Me.cmboTraceMode.Location = New System.Drawing.Point(90, 252)
        Me.cmboTraceMode.Name = "cmboTraceMode"
        Me.cmboTraceMode.Size = New System.Drawing.Size(140, 21)
        Me.cmboTraceMode.TabIndex = 26
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(8, 279)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(80, 20)
        Me.Label40.TabIndex = 27
        Me.Label40.Text = "Recall Setup:"
        '
        'cmboRecallSetup
        '
        Me.cmboRecallSetup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboRecallSetup.Location = New System.Drawing.Point(90, 276)
        Me.cmboRecallSetup.Name = "cmboRecallSetup"
        Me.cmboRecallSetup.Size = New System.Drawing.Size(140, 21)
        Me.cmboRecallSetup.TabIndex = 28
        '
        'bttnStoreSetup
        '
        Me.bttnStoreSetup.Location = New System.Drawing.Point(8, 306)
        Me.bttnStoreSetup.Name = "bttnStoreSetup"
        Me.bttnStoreSetup.Size = New System.Drawing.Size(110, 24)
        Me.bttnStoreSetup.TabIndex = 29
        Me.bttnStoreSetup.Text = "Store Setup"
        Me.bttnStoreSetup.UseVisualStyleBackColor = True
        '
        'bttnReloadParams
        '
        Me.bttnReloadParams.Location = New System.Drawing.Point(124, 306)
        Me.bttnReloadParams.Name = "bttnReloadParams"
        Me.bttnReloadParams.Size = New System.Drawing.Size(110, 24)
        Me.bttnReloadParams.TabIndex = 30
        Me.bttnReloadParams.Text = "Reload"
        Me.bttnReloadParams.UseVisualStyleBackColor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Location = New System.Drawing.Point(240, 36)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(250, 209)
        Me.PictureBox4.TabIndex = 31
        Me.PictureBox4.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.radioSPARun)
        Me.GroupBox4.Controls.Add(Me.radioSPAPause)
        Me.GroupBox4.Controls.Add(Me.radioSPASetupHelp)
        Me.GroupBox4.Location = New System.Drawing.Point(240, 250)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(250, 48)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.Text = "Instrument Screen"
        Me.GroupBox4.TabStop = False
        '
        'radioSPARun
        '
        Me.radioSPARun.AutoSize = True
        Me.radioSPARun.Location = New System.Drawing.Point(12, 20)
        Me.radioSPARun.Name = "radioSPARun"
        Me.radioSPARun.Size = New System.Drawing.Size(45, 17)
        Me.radioSPARun.TabIndex = 0
        Me.radioSPARun.Text = "Run"
        Me.radioSPARun.UseVisualStyleBackColor = True
        '
        'radioSPAPause
        '
        Me.radioSPAPause.AutoSize = True
        Me.radioSPAPause.Checked = True
        Me.radioSPAPause.Location = New System.Drawing.Point(70, 20)
        Me.radioSPAPause.Name = "radioSPAPause"
        Me.radioSPAPause.Size = New System.Drawing.Size(55, 17)
        Me.radioSPAPause.TabIndex = 1
        Me.radioSPAPause.TabStop = True
        Me.radioSPAPause.Text = "Pause"
        Me.radioSPAPause.UseVisualStyleBackColor = True
        '
        'radioSPASetupHelp
        '
        Me.radioSPASetupHelp.AutoSize = True
        Me.radioSPASetupHelp.Location = New System.Drawing.Point(140, 20)
        Me.radioSPASetupHelp.Name = "radioSPASetupHelp"
        Me.radioSPASetupHelp.Size = New System.Drawing.Size(80, 17)
        Me.radioSPASetupHelp.TabIndex = 2
        Me.radioSPASetupHelp.Text = "Setup Help"
        Me.radioSPASetupHelp.UseVisualStyleBackColor = True
        '
        'pnlInstrumentHelp
        '
        Me.pnlInstrumentHelp.Controls.Add(Me.wbHelpViewer)
        Me.pnlInstrumentHelp.Location = New System.Drawing.Point(240, 36)
        Me.pnlInstrumentHelp.Name = "pnlInstrumentHelp"
        Me.pnlInstrumentHelp.Size = New System.Drawing.Size(250, 209)
        Me.pnlInstrumentHelp.TabIndex = 33
        Me.pnlInstrumentHelp.Visible = False
        '
        'wbHelpViewer
        '
        Me.wbHelpViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbHelpViewer.Location = New System.Drawing.Point(0, 0)
        Me.wbHelpViewer.Name = "wbHelpViewer"
        Me.wbHelpViewer.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbHelpViewer.Size = New System.Drawing.Size(250, 209)
        Me.wbHelpViewer.TabIndex = 0
        '
        'pnlNotSupported
        '
        Me.pnlNotSupported.Controls.Add(Me.lblNotSupported)
        Me.pnlNotSupported.Controls.Add(Me.lblSPANotSupported)
        Me.pnlNotSupported.Controls.Add(Me.LinkLabel1)
        Me.pnlNotSupported.Location = New System.Drawing.Point(0, 0)
        Me.pnlNotSupported.Name = "pnlNotSupported"
        Me.pnlNotSupported.Size = New System.Drawing.Size(496, 340)
        Me.pnlNotSupported.TabIndex = 34
        Me.pnlNotSupported.Visible = False
        '
        'lblNotSupported
        '
        Me.lblNotSupported.Location = New System.Drawing.Point(16, 40)
        Me.lblNotSupported.Name = "lblNotSupported"
        Me.lblNotSupported.Size = New System.Drawing.Size(464, 60)
        Me.lblNotSupported.TabIndex = 0
        Me.lblNotSupported.Text = ""
        '
        'lblSPANotSupported
        '
        Me.lblSPANotSupported.Location = New System.Drawing.Point(16, 8)
        Me.lblSPANotSupported.Name = "lblSPANotSupported"
        Me.lblSPANotSupported.Size = New System.Drawing.Size(464, 20)
        Me.lblSPANotSupported.TabIndex = 1
        Me.lblSPANotSupported.Text = "This analyzer is not set up from here."
        Me.lblSPANotSupported.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(16, 108)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(464, 20)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = ""
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.bttnPage1)
        Me.GroupBox5.Controls.Add(Me.bttnPage2)
        Me.GroupBox5.Controls.Add(Me.bttnPage3)
        Me.GroupBox5.Controls.Add(Me.bttnPage4)
        Me.GroupBox5.Controls.Add(Me.bttnPage5)
        Me.GroupBox5.Controls.Add(Me.bttnPage6)
        Me.GroupBox5.Controls.Add(Me.bttnPage7)
        Me.GroupBox5.Controls.Add(Me.bttnPage8)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 352)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(254, 50)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.Text = "Pages"
        Me.GroupBox5.TabStop = False
        '
        'bttnPage1
        '
        Me.bttnPage1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPage1.Location = New System.Drawing.Point(8, 18)
        Me.bttnPage1.Name = "bttnPage1"
        Me.bttnPage1.Size = New System.Drawing.Size(26, 26)
        Me.bttnPage1.TabIndex = 0
        Me.bttnPage1.Tag = "1"
        Me.bttnPage1.Text = "1"
        Me.ToolTip1.SetToolTip(Me.bttnPage1, "Mode")
        Me.bttnPage1.UseVisualStyleBackColor = False
        '
        'bttnPage2
        '
        Me.bttnPage2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPage2.Location = New System.Drawing.Point(38, 18)
        Me.bttnPage2.Name = "bttnPage2"
        Me.bttnPage2.Size = New System.Drawing.Size(26, 26)
        Me.bttnPage2.TabIndex = 1
        Me.bttnPage2.Tag = "2"
        Me.bttnPage2.Text = "2"
        Me.ToolTip1.SetToolTip(Me.bttnPage2, "Audio")
        Me.bttnPage2.UseVisualStyleBackColor = False
        '
        'bttnPage3
        '
        Me.bttnPage3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPage3.Location = New System.Drawing.Point(68, 18)
        Me.bttnPage3.Name = "bttnPage3"
        Me.bttnPage3.Size = New System.Drawing.Size(26, 26)
        Me.bttnPage3.TabIndex = 2
        Me.bttnPage3.Tag = "3"
        Me.bttnPage3.Text = "3"
        Me.ToolTip1.SetToolTip(Me.bttnPage3, "View: menus and buttons")
        Me.bttnPage3.UseVisualStyleBackColor = False
        '
        'bttnPage4
        '
        Me.bttnPage4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPage4.Location = New System.Drawing.Point(98, 18)
        Me.bttnPage4.Name = "bttnPage4"
        Me.bttnPage4.Size = New System.Drawing.Size(26, 26)
        Me.bttnPage4.TabIndex = 3
        Me.bttnPage4.Tag = "4"
        Me.bttnPage4.Text = "4"
        Me.ToolTip1.SetToolTip(Me.bttnPage4, "View: map")
        Me.bttnPage4.UseVisualStyleBackColor = False
        '
        'bttnPage5
        '
        Me.bttnPage5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPage5.Location = New System.Drawing.Point(128, 18)
        Me.bttnPage5.Name = "bttnPage5"
        Me.bttnPage5.Size = New System.Drawing.Size(26, 26)
        Me.bttnPage5.TabIndex = 4
        Me.bttnPage5.Tag = "5"
        Me.bttnPage5.Text = "5"
        Me.ToolTip1.SetToolTip(Me.bttnPage5, "Trace hold and logging")
        Me.bttnPage5.UseVisualStyleBackColor = False
        '
        'bttnPage6
        '
        Me.bttnPage6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPage6.Location = New System.Drawing.Point(158, 18)
        Me.bttnPage6.Name = "bttnPage6"
        Me.bttnPage6.Size = New System.Drawing.Size(26, 26)
        Me.bttnPage6.TabIndex = 5
        Me.bttnPage6.Tag = "6"
        Me.bttnPage6.Text = "6"
        Me.ToolTip1.SetToolTip(Me.bttnPage6, "Sensitivity and squelch")
        Me.bttnPage6.UseVisualStyleBackColor = False
        '
        'bttnPage7
        '
        Me.bttnPage7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPage7.Location = New System.Drawing.Point(188, 18)
        Me.bttnPage7.Name = "bttnPage7"
        Me.bttnPage7.Size = New System.Drawing.Size(26, 26)
        Me.bttnPage7.TabIndex = 6
        Me.bttnPage7.Tag = "7"
        Me.bttnPage7.Text = "7"
        Me.ToolTip1.SetToolTip(Me.bttnPage7, "Analyzer connection")
        Me.bttnPage7.UseVisualStyleBackColor = False
        '
        'bttnPage8
        '
        Me.bttnPage8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnPage8.Location = New System.Drawing.Point(218, 18)
        Me.bttnPage8.Name = "bttnPage8"
        Me.bttnPage8.Size = New System.Drawing.Size(26, 26)
        Me.bttnPage8.TabIndex = 7
        Me.bttnPage8.Tag = "8"
        Me.bttnPage8.Text = "8"
        Me.ToolTip1.SetToolTip(Me.bttnPage8, "Instrument setup")
        Me.bttnPage8.UseVisualStyleBackColor = False
        '
        'bttnPrevious
        '
        Me.bttnPrevious.Location = New System.Drawing.Point(264, 368)
        Me.bttnPrevious.Name = "bttnPrevious"
        Me.bttnPrevious.Size = New System.Drawing.Size(58, 26)
        Me.bttnPrevious.TabIndex = 9
        Me.bttnPrevious.Text = "< Previous"
        Me.bttnPrevious.UseVisualStyleBackColor = True
        '
        'bttnNext
        '
        Me.bttnNext.Location = New System.Drawing.Point(326, 368)
        Me.bttnNext.Name = "bttnNext"
        Me.bttnNext.Size = New System.Drawing.Size(58, 26)
        Me.bttnNext.TabIndex = 10
        Me.bttnNext.Text = "Next >"
        Me.bttnNext.UseVisualStyleBackColor = True
        '
        'bttnFinish
        '
        Me.bttnFinish.Location = New System.Drawing.Point(388, 368)
        Me.bttnFinish.Name = "bttnFinish"
        Me.bttnFinish.Size = New System.Drawing.Size(58, 26)
        Me.bttnFinish.TabIndex = 11
        Me.bttnFinish.Text = "Finish"
        Me.bttnFinish.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.Location = New System.Drawing.Point(450, 368)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(58, 26)
        Me.bttnCancel.TabIndex = 12
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'TimerCaptureUnitScreen
        '
        Me.TimerCaptureUnitScreen.Interval = 1000
        '
        'ToolTip1
        '
        '
        'frmSetupWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bttnCancel
        Me.ClientSize = New System.Drawing.Size(514, 402)
        Me.Controls.Add(Me.pnlModeSettings)
        Me.Controls.Add(Me.pnlAudioSettings)
        Me.Controls.Add(Me.pnlViewSettings1)
        Me.Controls.Add(Me.pnlViewSettings2)
        Me.Controls.Add(Me.pnlPerformance1)
        Me.Controls.Add(Me.pnlPerformance2)
        Me.Controls.Add(Me.pnlConnectionSetup)
        Me.Controls.Add(Me.pnlUnitSetup1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.bttnPrevious)
        Me.Controls.Add(Me.bttnNext)
        Me.Controls.Add(Me.bttnFinish)
        Me.Controls.Add(Me.bttnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetupWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Setup Wizard"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.pnlNotSupported.ResumeLayout(False)
        Me.pnlNotSupported.PerformLayout()
        Me.pnlInstrumentHelp.ResumeLayout(False)
        Me.pnlInstrumentHelp.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.pnlUnitSetup1.ResumeLayout(False)
        Me.pnlUnitSetup1.PerformLayout()
        Me.pnlConnectionSetup.ResumeLayout(False)
        Me.pnlConnectionSetup.PerformLayout()
        Me.pnlPerformance2.ResumeLayout(False)
        Me.pnlPerformance2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlPerformance1.ResumeLayout(False)
        Me.pnlPerformance1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnlViewSettings2.ResumeLayout(False)
        Me.pnlViewSettings2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlViewSettings1.ResumeLayout(False)
        Me.pnlViewSettings1.PerformLayout()
        Me.pnlAudioSettings.ResumeLayout(False)
        Me.pnlAudioSettings.PerformLayout()
        Me.pnlModeSettings.ResumeLayout(False)
        Me.pnlModeSettings.PerformLayout()
        CType(Me.updnMultipleEmitterThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSpectrumClearingThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbButtonSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMinMaxPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updnSquelchThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)


    End Sub


    Friend WithEvents bttnPrevious As System.Windows.Forms.Button
    Friend WithEvents bttnNext As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents bttnFinish As System.Windows.Forms.Button
    Friend WithEvents pnlModeSettings As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents updnMultipleEmitterThreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents updnSpectrumClearingThreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblSpecClearingDescrip As System.Windows.Forms.Label
    Friend WithEvents lblMultipelEmitterDescrip As System.Windows.Forms.Label
    Friend WithEvents lblSingleEmitterDescrip As System.Windows.Forms.Label
    Friend WithEvents radioSpectrumClearing As System.Windows.Forms.RadioButton
    Friend WithEvents radioMultipleEmitter As System.Windows.Forms.RadioButton
    Friend WithEvents radioSingleEmitter As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkSpectrumClearingSaveImages As System.Windows.Forms.CheckBox
    Friend WithEvents pnlAudioSettings As System.Windows.Forms.Panel
    Friend WithEvents chkAudioTones As System.Windows.Forms.CheckBox
    Friend WithEvents chkVoicePrompts As System.Windows.Forms.CheckBox
    Friend WithEvents lblAudioTonesDescrip As System.Windows.Forms.Label
    Friend WithEvents lblVoicePromptsDescrip As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents dropdownVoices As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlViewSettings1 As System.Windows.Forms.Panel
    Friend WithEvents radioFont12 As System.Windows.Forms.RadioButton
    Friend WithEvents radioFont11 As System.Windows.Forms.RadioButton
    Friend WithEvents radioFont10 As System.Windows.Forms.RadioButton
    Friend WithEvents radioFont9 As System.Windows.Forms.RadioButton
    Friend WithEvents radioFont16 As System.Windows.Forms.RadioButton
    Friend WithEvents radioFont14 As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkGrowingBreadcrumbs As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkCrossHairs As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bttnSize As System.Windows.Forms.Button
    Friend WithEvents tbButtonSize As System.Windows.Forms.TrackBar
    Friend WithEvents pnlViewSettings2 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents radioHeatMap As System.Windows.Forms.RadioButton
    Friend WithEvents radioEstimationCircle As System.Windows.Forms.RadioButton
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkLogWhenStopped As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPerformance1 As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radioTraceMaxHold As System.Windows.Forms.RadioButton
    Friend WithEvents radioTraceMinHold As System.Windows.Forms.RadioButton
    Friend WithEvents radioTraceNormal As System.Windows.Forms.RadioButton
    Friend WithEvents lblTraceModeDescription As System.Windows.Forms.Label
    Friend WithEvents lblMinMaxTime As System.Windows.Forms.Label
    Friend WithEvents tbMinMaxPeriod As System.Windows.Forms.TrackBar
    Friend WithEvents Label19 As System.Windows.Forms.Label
End Class
