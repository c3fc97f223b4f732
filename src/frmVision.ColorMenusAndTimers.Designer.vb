Partial Class frmVision
    Inherits System.Windows.Forms.Form

    Friend WithEvents ColorModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportLicensesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pctrFullScreenTrace As System.Windows.Forms.PictureBox
    Friend WithEvents TimerCheck4Unit As System.Windows.Forms.Timer
    Friend WithEvents ConnectionModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImageList4 As System.Windows.Forms.ImageList
    Friend WithEvents ViewBaseStationsOnMapIfPresentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KilometersToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KilometersToolStripMenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MapColorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FullColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReducedColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstimationCircleToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedGreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlueYellowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WhiteBlackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TransparencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BaseStationIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AquamarineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndianRedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SteelBlueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YellowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportLocationEstimateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TDOAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SignalIdentificationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdateTimer As System.Windows.Forms.Timer
    Friend WithEvents bttnRunSearch As System.Windows.Forms.Button
    Friend WithEvents CreateADriveRouteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GPSConfigurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScanDrivingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
End Class
