Imports EGIS.Controls
Imports EGIS.Utilities
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSignalID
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSignalID))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.colSlideTitle = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MoveSlideUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveSlideDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RenameSlideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveSlideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pbSlide = New System.Windows.Forms.PictureBox()
        Me.pbLeft = New System.Windows.Forms.PictureBox()
        Me.pbRight = New System.Windows.Forms.PictureBox()
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.Panel2.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        Me.ContextMenuStrip1.SuspendLayout
        CType(Me.pbSlide,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pbLeft,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pbRight,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel1.Padding = New System.Windows.Forms.Padding(3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = true
        Me.SplitContainer1.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SplitContainer1.Panel2.Controls.Add(Me.pbSlide)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pbLeft)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pbRight)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.SplitContainer1.Size = New System.Drawing.Size(960, 501)
        Me.SplitContainer1.SplitterDistance = 263
        Me.SplitContainer1.TabIndex = 0
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = true
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSlideTitle})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(3, 3)
        Me.ListView1.MultiSelect = false
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(253, 491)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = false
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'colSlideTitle
        '
        Me.colSlideTitle.Text = "Slide Title"
        Me.colSlideTitle.Width = 220
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveSlideUpToolStripMenuItem, Me.MoveSlideDownToolStripMenuItem, Me.ToolStripSeparator2, Me.RenameSlideToolStripMenuItem, Me.ToolStripSeparator1, Me.RemoveSlideToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(232, 126)
        '
        'MoveSlideUpToolStripMenuItem
        '
        Me.MoveSlideUpToolStripMenuItem.Name = "MoveSlideUpToolStripMenuItem"
        Me.MoveSlideUpToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up),System.Windows.Forms.Keys)
        Me.MoveSlideUpToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.MoveSlideUpToolStripMenuItem.Text = "Move Slide Up"
        '
        'MoveSlideDownToolStripMenuItem
        '
        Me.MoveSlideDownToolStripMenuItem.Name = "MoveSlideDownToolStripMenuItem"
        Me.MoveSlideDownToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down),System.Windows.Forms.Keys)
        Me.MoveSlideDownToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.MoveSlideDownToolStripMenuItem.Text = "Move Slide Down"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(228, 6)
        '
        'RenameSlideToolStripMenuItem
        '
        Me.RenameSlideToolStripMenuItem.Name = "RenameSlideToolStripMenuItem"
        Me.RenameSlideToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R),System.Windows.Forms.Keys)
        Me.RenameSlideToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.RenameSlideToolStripMenuItem.Text = "Rename Slide"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(228, 6)
        '
        'RemoveSlideToolStripMenuItem
        '
        Me.RemoveSlideToolStripMenuItem.Name = "RemoveSlideToolStripMenuItem"
        Me.RemoveSlideToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete),System.Windows.Forms.Keys)
        Me.RemoveSlideToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.RemoveSlideToolStripMenuItem.Text = "Remove Slide"
        '
        'pbSlide
        '
        Me.pbSlide.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pbSlide.Location = New System.Drawing.Point(24, 12)
        Me.pbSlide.Name = "pbSlide"
        Me.pbSlide.Size = New System.Drawing.Size(633, 477)
        Me.pbSlide.TabIndex = 3
        Me.pbSlide.TabStop = false
        '
        'pbLeft
        '
        Me.pbLeft.Image = CType(resources.GetObject("pbLeft.Image"),System.Drawing.Image)
        Me.pbLeft.Location = New System.Drawing.Point(2, 184)
        Me.pbLeft.Name = "pbLeft"
        Me.pbLeft.Size = New System.Drawing.Size(24, 52)
        Me.pbLeft.TabIndex = 2
        Me.pbLeft.TabStop = false
        '
        'pbRight
        '
        Me.pbRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.pbRight.Image = CType(resources.GetObject("pbRight.Image"),System.Drawing.Image)
        Me.pbRight.Location = New System.Drawing.Point(663, 184)
        Me.pbRight.Name = "pbRight"
        Me.pbRight.Size = New System.Drawing.Size(24, 52)
        Me.pbRight.TabIndex = 1
        Me.pbRight.TabStop = false
        '
        'frmSignalID
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(960, 501)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmSignalID"
        Me.Text = "Signal Identification"
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        Me.SplitContainer1.Panel2.ResumeLayout(false)
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer1.ResumeLayout(false)
        Me.ContextMenuStrip1.ResumeLayout(false)
        CType(Me.pbSlide,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pbLeft,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pbRight,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents colSlideTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents pbLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pbRight As System.Windows.Forms.PictureBox
    Friend WithEvents pbSlide As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MoveSlideUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveSlideDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RenameSlideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemoveSlideToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
