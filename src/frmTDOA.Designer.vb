<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTDOA
    Inherits System.Windows.Forms.Form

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
    
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTDOA))
        Me.TdoaControl1 = New VisionAPI.TDOAControl()
        Me.SuspendLayout()
        '
        'TdoaControl1
        '
        Me.TdoaControl1.AutoReferenceLevels = True
        Me.TdoaControl1.AverageCount = 30
        Me.TdoaControl1.AverageDistances = True
        Me.TdoaControl1.CaptureBandwidth = "267 kHz"
        Me.TdoaControl1.CenterFrequency = "96.1000 MHz"
        Me.TdoaControl1.ConfigurationFile = ""
        Me.TdoaControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TdoaControl1.DrawEstimateLines = True
        Me.TdoaControl1.DrawHeatMap = False
        Me.TdoaControl1.DrawSweepTrace = False
        Me.TdoaControl1.GraphMode = VisionAPI.TDOAControl.ChartType.[Default]
        Me.TdoaControl1.Location = New System.Drawing.Point(0, 0)
        Me.TdoaControl1.MapCenter = CType(resources.GetObject("TdoaControl1.MapCenter"), System.Drawing.PointF)
        Me.TdoaControl1.MapSource = VisionAPI.TDOAControl.TDOA_MapSource.Satellite
        Me.TdoaControl1.MapZoom = 4
        Me.TdoaControl1.Margin = New System.Windows.Forms.Padding(6)
        Me.TdoaControl1.MinimumSize = New System.Drawing.Size(442, 254)
        Me.TdoaControl1.MovingAverageCount = 3
        Me.TdoaControl1.Name = "TdoaControl1"
        Me.TdoaControl1.OfflineMap = ""
        Me.TdoaControl1.ReportFolder = "C:\Users\operator\AppData\Roaming\Vision"
        Me.TdoaControl1.ShowCorrelationResults = False
        Me.TdoaControl1.ShowGraphs = False
        Me.TdoaControl1.ShowHelp = False
        Me.TdoaControl1.ShowMap = False
        Me.TdoaControl1.ShowMobileTracking = False
        Me.TdoaControl1.ShowScreenShot = False
        Me.TdoaControl1.ShowViewOptions = False
        Me.TdoaControl1.Size = New System.Drawing.Size(442, 256)
        Me.TdoaControl1.TabIndex = 0
        Me.TdoaControl1.TrackMovingTarget = False
        Me.TdoaControl1.WaitForPeak = False
        '
        'frmTDOA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 256)
        Me.Controls.Add(Me.TdoaControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmTDOA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mobile InterferenceHunter - TDOA"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TdoaControl1 As VisionAPI.TDOAControl
End Class
