Partial Class frmVision
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblFixed3DropDown As System.Windows.Forms.Label
    Friend WithEvents lblFixed2Live As System.Windows.Forms.Label
    Friend WithEvents lblFixed2DropDown As System.Windows.Forms.Label
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents spinUnit3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents spinUnit2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents spinUnit1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlParamEntry As System.Windows.Forms.Panel
    Friend WithEvents bttnApply As System.Windows.Forms.Button
    Friend WithEvents cmboVBW As System.Windows.Forms.ComboBox
    Friend WithEvents cmboRBW As System.Windows.Forms.ComboBox
    Friend WithEvents cmboTraceMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmboPreamp As System.Windows.Forms.ComboBox
    Friend WithEvents txtRefLevelOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtReferenceLevel As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtStopFreq As System.Windows.Forms.TextBox
    Friend WithEvents txtStartFreq As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CopyContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyImageToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveImagetoFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFullTraceImageToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFullTraceImageToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveInstrumentSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecallSetupOnSpectrumAnalyzerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupWizardToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GPSCoordinateFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DecimalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DegreesMinutesSecondsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WaterfallChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlVolume As System.Windows.Forms.Panel
    Friend WithEvents tbVolume As System.Windows.Forms.TrackBar

End Class
