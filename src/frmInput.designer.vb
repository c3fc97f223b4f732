<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInput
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmInput))
        Me.bttnOk = New System.Windows.Forms.Button
        Me.bttnCancel = New System.Windows.Forms.Button
        Me.lblInstruct = New System.Windows.Forms.Label
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.txtEntry = New System.Windows.Forms.TextBox
        Me.pctrIcon = New System.Windows.Forms.PictureBox
        CType(Me.pctrIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bttnOk
        '
        Me.bttnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnOk.Location = New System.Drawing.Point(233, 55)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(75, 29)
        Me.bttnOk.TabIndex = 3
        Me.bttnOk.Text = "Ok"
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(314, 55)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(75, 29)
        Me.bttnCancel.TabIndex = 4
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'lblInstruct
        '
        Me.lblInstruct.AutoSize = True
        Me.lblInstruct.Location = New System.Drawing.Point(46, 7)
        Me.lblInstruct.Name = "lblInstruct"
        Me.lblInstruct.Size = New System.Drawing.Size(46, 13)
        Me.lblInstruct.TabIndex = 0
        Me.lblInstruct.Text = "[Prompt]"
        '
        'lblPrompt
        '
        Me.lblPrompt.AutoSize = True
        Me.lblPrompt.Location = New System.Drawing.Point(46, 31)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(46, 13)
        Me.lblPrompt.TabIndex = 1
        Me.lblPrompt.Text = "[Prompt]"
        '
        'txtEntry
        '
        Me.txtEntry.Location = New System.Drawing.Point(98, 28)
        Me.txtEntry.Name = "txtEntry"
        Me.txtEntry.Size = New System.Drawing.Size(291, 20)
        Me.txtEntry.TabIndex = 2
        '
        'pctrIcon
        '
        Me.pctrIcon.BackgroundImage = CType(resources.GetObject("pctrIcon.BackgroundImage"), System.Drawing.Image)
        Me.pctrIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pctrIcon.Location = New System.Drawing.Point(3, 4)
        Me.pctrIcon.Name = "pctrIcon"
        Me.pctrIcon.Size = New System.Drawing.Size(37, 37)
        Me.pctrIcon.TabIndex = 0
        Me.pctrIcon.TabStop = False
        '
        'FrmInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(396, 91)
        Me.Controls.Add(Me.txtEntry)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.lblInstruct)
        Me.Controls.Add(Me.bttnCancel)
        Me.Controls.Add(Me.bttnOk)
        Me.Controls.Add(Me.pctrIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmInput"
        Me.Text = "Mobile InterferenceHunter"
        CType(Me.pctrIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents pctrIcon As System.Windows.Forms.PictureBox
    Private WithEvents bttnOk As System.Windows.Forms.Button
    Private WithEvents bttnCancel As System.Windows.Forms.Button
    Private WithEvents lblInstruct As System.Windows.Forms.Label
    Private WithEvents lblPrompt As System.Windows.Forms.Label
    Private WithEvents txtEntry As System.Windows.Forms.TextBox
End Class
