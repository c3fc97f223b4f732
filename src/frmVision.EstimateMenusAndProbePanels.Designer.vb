Partial Class frmVision
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents GrowingBreadcrumbsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
    Friend WithEvents EstimationCircleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TemperaturePlotToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As ToolStripSeparator
    Friend WithEvents AllowLevelAdjustmentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowCrossHairsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SearchGridWidthToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KilometersToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents KilometersToolStripMenuItem8 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator25 As ToolStripSeparator
    Friend WithEvents ShowLineEstimateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As ToolStripSeparator
    Friend WithEvents ToggleLineEstimateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClearAllLineEstimatesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteInactiveMeasurementsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents toolStripSeparatorFixedProbe As ToolStripSeparator
    Friend WithEvents FixedProbeLocatorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pnlBaseStations As Panel
    Friend WithEvents lstBaseStations As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents pnlBSTraces As Panel
    Friend WithEvents pnlUnit1 As ThePanel
    Friend WithEvents pnlUnit3 As ThePanel
    Friend WithEvents pnlUnit2 As ThePanel
    Friend WithEvents pnlTimeChart As Panel
    Friend WithEvents pctrTimeChart As PictureBox
    Friend WithEvents VisionMonitorSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DatabaseHostNameToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HostPortNumberToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As ToolStripSeparator
    Friend WithEvents ContextMenuFixedProbes As ContextMenuStrip
    Friend WithEvents ToolStripMenuItemNormalTrace As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMinHold As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMaxHold As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAverage As ToolStripMenuItem
    Friend WithEvents lblFixed1Live As Label
    Friend WithEvents lblFixed1DropDown As Label
    Friend WithEvents lblFixed3Live As Label
End Class
