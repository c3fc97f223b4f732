<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportBS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportBS))
        Me.lvBaseStations = New System.Windows.Forms.ListView()
        Me.colLatitude = New System.Windows.Forms.ColumnHeader()
        Me.colLongitude = New System.Windows.Forms.ColumnHeader()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.bttnClose = New System.Windows.Forms.Button()
        Me.bttnOpen = New System.Windows.Forms.Button()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.txtImportFile = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkClip = New System.Windows.Forms.CheckBox()
        Me.bttnCreateShapeFile = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.colDirection = New System.Windows.Forms.ColumnHeader()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvBaseStations
        '
        Me.lvBaseStations.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colLatitude, Me.colLongitude, Me.colName, Me.colDirection})
        Me.lvBaseStations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvBaseStations.Location = New System.Drawing.Point(4, 138)
        Me.lvBaseStations.Name = "lvBaseStations"
        Me.lvBaseStations.Size = New System.Drawing.Size(388, 176)
        Me.lvBaseStations.TabIndex = 0
        Me.lvBaseStations.UseCompatibleStateImageBehavior = False
        Me.lvBaseStations.View = System.Windows.Forms.View.Details
        '
        'colLatitude
        '
        Me.colLatitude.Text = "Latitude"
        Me.colLatitude.Width = 92
        '
        'colLongitude
        '
        Me.colLongitude.Text = "Longitude"
        Me.colLongitude.Width = 92
        '
        'colName
        '
        Me.colName.Text = "Description"
        Me.colName.Width = 162
        '
        'bttnClose
        '
        Me.bttnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnClose.Location = New System.Drawing.Point(306, 9)
        Me.bttnClose.Name = "bttnClose"
        Me.bttnClose.Size = New System.Drawing.Size(75, 33)
        Me.bttnClose.TabIndex = 2
        Me.bttnClose.Text = "Cancel"
        Me.bttnClose.UseVisualStyleBackColor = True
        '
        'bttnOpen
        '
        Me.bttnOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnOpen.Image = CType(resources.GetObject("bttnOpen.Image"), System.Drawing.Image)
        Me.bttnOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnOpen.Location = New System.Drawing.Point(7, 6)
        Me.bttnOpen.Name = "bttnOpen"
        Me.bttnOpen.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.bttnOpen.Size = New System.Drawing.Size(86, 23)
        Me.bttnOpen.TabIndex = 3
        Me.bttnOpen.Text = "   Import File:"
        Me.bttnOpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bttnOpen.UseVisualStyleBackColor = True
        '
        'lblInstructions
        '
        Me.lblInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInstructions.Location = New System.Drawing.Point(10, 10)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(368, 80)
        Me.lblInstructions.TabIndex = 4
        Me.lblInstructions.Text = "Label1"
        '
        'txtImportFile
        '
        Me.txtImportFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImportFile.Location = New System.Drawing.Point(98, 7)
        Me.txtImportFile.Name = "txtImportFile"
        Me.txtImportFile.Size = New System.Drawing.Size(284, 20)
        Me.txtImportFile.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblInstructions)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel1.Size = New System.Drawing.Size(388, 100)
        Me.Panel1.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkClip)
        Me.Panel2.Controls.Add(Me.bttnCreateShapeFile)
        Me.Panel2.Controls.Add(Me.bttnClose)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(4, 314)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(388, 50)
        Me.Panel2.TabIndex = 0
        '
        'chkClip
        '
        Me.chkClip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkClip.Checked = True
        Me.chkClip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClip.Location = New System.Drawing.Point(7, 9)
        Me.chkClip.Name = "chkClip"
        Me.chkClip.Size = New System.Drawing.Size(143, 34)
        Me.chkClip.TabIndex = 4
        Me.chkClip.Text = "Clip base stations to current map boundaries."
        Me.chkClip.UseVisualStyleBackColor = True
        '
        'bttnCreateShapeFile
        '
        Me.bttnCreateShapeFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bttnCreateShapeFile.Enabled = False
        Me.bttnCreateShapeFile.Location = New System.Drawing.Point(167, 9)
        Me.bttnCreateShapeFile.Name = "bttnCreateShapeFile"
        Me.bttnCreateShapeFile.Size = New System.Drawing.Size(133, 33)
        Me.bttnCreateShapeFile.TabIndex = 3
        Me.bttnCreateShapeFile.Text = "Create Map Overlay"
        Me.bttnCreateShapeFile.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.bttnOpen)
        Me.Panel3.Controls.Add(Me.txtImportFile)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(4, 104)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(388, 34)
        Me.Panel3.TabIndex = 8
        '
        'colDirection
        '
        Me.colDirection.Text = "A°"
        Me.colDirection.Width = 48
        '
        'frmImportBS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(396, 368)
        Me.Controls.Add(Me.lvBaseStations)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportBS"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Import Base Stations"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvBaseStations As System.Windows.Forms.ListView
    Friend WithEvents colLatitude As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLongitude As System.Windows.Forms.ColumnHeader
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents bttnClose As System.Windows.Forms.Button
    Friend WithEvents bttnOpen As System.Windows.Forms.Button
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents txtImportFile As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents bttnCreateShapeFile As System.Windows.Forms.Button
    Friend WithEvents chkClip As System.Windows.Forms.CheckBox
    Friend WithEvents colDirection As System.Windows.Forms.ColumnHeader
End Class
