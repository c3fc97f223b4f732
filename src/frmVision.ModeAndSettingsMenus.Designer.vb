Partial Class frmVision
    Inherits System.Windows.Forms.Form

    Friend WithEvents MultipleEmitterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpectrumClearingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TurnSensitivityOffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PeakDetectionThresholdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MediumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HighToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bttnAutoCenter As System.Windows.Forms.Button
    Friend WithEvents SaveCurrentSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecallSavedSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RecentSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportBaseStationsOpenSourceOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowCurrentOSMMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents RecentlyUsedMapFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportMachineLIcenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLicensesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportMachineLIcensesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RetrieveNetworkLicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnNetworkLicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenseServerSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X32ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X64ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X96ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents X128ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSizeToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSizeToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSizeToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSizeToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSizeToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSizeToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
End Class
