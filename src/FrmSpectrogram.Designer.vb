<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSpectrogram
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSpectrogram))
        Me.pnlSpectrogram = New System.Windows.Forms.Panel()
        Me.pctArrow = New System.Windows.Forms.PictureBox()
        Me.pctrSpectrogram = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkOnTop = New System.Windows.Forms.CheckBox()
        Me.lblSpan = New System.Windows.Forms.Label()
        Me.lblCenterFreq = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlSpectrogram.SuspendLayout()
        CType(Me.pctArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctrSpectrogram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSpectrogram
        '
        Me.pnlSpectrogram.AutoScroll = True
        Me.pnlSpectrogram.BackColor = System.Drawing.Color.Black
        Me.pnlSpectrogram.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlSpectrogram.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlSpectrogram.Controls.Add(Me.pctArrow)
        Me.pnlSpectrogram.Controls.Add(Me.pctrSpectrogram)
        Me.pnlSpectrogram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSpectrogram.Location = New System.Drawing.Point(0, 0)
        Me.pnlSpectrogram.Name = "pnlSpectrogram"
        Me.pnlSpectrogram.Size = New System.Drawing.Size(522, 313)
        Me.pnlSpectrogram.TabIndex = 1
        '
        'pctArrow
        '
        Me.pctArrow.Image = CType(resources.GetObject("pctArrow.Image"), System.Drawing.Image)
        Me.pctArrow.Location = New System.Drawing.Point(30, 133)
        Me.pctArrow.Name = "pctArrow"
        Me.pctArrow.Size = New System.Drawing.Size(7, 7)
        Me.pctArrow.TabIndex = 3
        Me.pctArrow.TabStop = False
        '
        'pctrSpectrogram
        '
        Me.pctrSpectrogram.Location = New System.Drawing.Point(50, 39)
        Me.pctrSpectrogram.Name = "pctrSpectrogram"
        Me.pctrSpectrogram.Size = New System.Drawing.Size(429, 234)
        Me.pctrSpectrogram.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctrSpectrogram.TabIndex = 1
        Me.pctrSpectrogram.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.chkOnTop)
        Me.Panel1.Controls.Add(Me.lblSpan)
        Me.Panel1.Controls.Add(Me.lblCenterFreq)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 313)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(522, 28)
        Me.Panel1.TabIndex = 2
        '
        'chkOnTop
        '
        Me.chkOnTop.BackColor = System.Drawing.Color.DarkGray
        Me.chkOnTop.Font = New System.Drawing.Font("Webdings", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.chkOnTop.ForeColor = System.Drawing.Color.Black
        Me.chkOnTop.Location = New System.Drawing.Point(3, 4)
        Me.chkOnTop.Name = "chkOnTop"
        Me.chkOnTop.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.chkOnTop.Size = New System.Drawing.Size(39, 20)
        Me.chkOnTop.TabIndex = 5
        Me.chkOnTop.Text = "2"
        Me.chkOnTop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.chkOnTop, "Keep on top")
        Me.chkOnTop.UseVisualStyleBackColor = False
        '
        'lblSpan
        '
        Me.lblSpan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSpan.AutoSize = True
        Me.lblSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpan.ForeColor = System.Drawing.Color.White
        Me.lblSpan.Location = New System.Drawing.Point(472, 6)
        Me.lblSpan.Name = "lblSpan"
        Me.lblSpan.Size = New System.Drawing.Size(48, 16)
        Me.lblSpan.TabIndex = 1
        Me.lblSpan.Text = "[Span]"
        Me.lblSpan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCenterFreq
        '
        Me.lblCenterFreq.AutoSize = True
        Me.lblCenterFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCenterFreq.ForeColor = System.Drawing.Color.White
        Me.lblCenterFreq.Location = New System.Drawing.Point(117, 6)
        Me.lblCenterFreq.Name = "lblCenterFreq"
        Me.lblCenterFreq.Size = New System.Drawing.Size(122, 16)
        Me.lblCenterFreq.TabIndex = 0
        Me.lblCenterFreq.Text = "[Center Frequency]"
        Me.lblCenterFreq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmSpectrogram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 341)
        Me.Controls.Add(Me.pnlSpectrogram)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(16, 80)
        Me.Name = "FrmSpectrogram"
        Me.Text = "Mobile InterferenceHunter - Spectrogram Viewer"
        Me.pnlSpectrogram.ResumeLayout(False)
        CType(Me.pctArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctrSpectrogram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlSpectrogram As System.Windows.Forms.Panel
    Friend WithEvents pctrSpectrogram As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSpan As System.Windows.Forms.Label
    Friend WithEvents lblCenterFreq As System.Windows.Forms.Label
    Friend WithEvents pctArrow As System.Windows.Forms.PictureBox
    Friend WithEvents chkOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
