<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMsgBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMsgBox))
        Me.bttnYes = New System.Windows.Forms.Button()
        Me.bttnNo = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.bttnOk = New System.Windows.Forms.Button()
        Me.pctrLogo = New System.Windows.Forms.PictureBox()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.bttnRetry = New System.Windows.Forms.Button()
        CType(Me.pctrLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bttnYes
        '
        Me.bttnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.bttnYes.Location = New System.Drawing.Point(168, 126)
        Me.bttnYes.Name = "bttnYes"
        Me.bttnYes.Size = New System.Drawing.Size(75, 29)
        Me.bttnYes.TabIndex = 3
        Me.bttnYes.Text = "Yes"
        Me.bttnYes.UseVisualStyleBackColor = True
        '
        'bttnNo
        '
        Me.bttnNo.Location = New System.Drawing.Point(246, 126)
        Me.bttnNo.Name = "bttnNo"
        Me.bttnNo.Size = New System.Drawing.Size(75, 29)
        Me.bttnNo.TabIndex = 4
        Me.bttnNo.Text = "No"
        Me.bttnNo.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.Location = New System.Drawing.Point(324, 126)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(75, 29)
        Me.bttnCancel.TabIndex = 5
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(44, 6)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(34, 13)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "[Test]"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bttnOk
        '
        Me.bttnOk.Location = New System.Drawing.Point(12, 126)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(75, 29)
        Me.bttnOk.TabIndex = 1
        Me.bttnOk.Text = "Ok"
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'pctrLogo
        '
        Me.pctrLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pctrLogo.Location = New System.Drawing.Point(5, 6)
        Me.pctrLogo.Name = "pctrLogo"
        Me.pctrLogo.Size = New System.Drawing.Size(33, 33)
        Me.pctrLogo.TabIndex = 3
        Me.pctrLogo.TabStop = False
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "Critical.png")
        Me.ImageList.Images.SetKeyName(1, "Exclamation.png")
        Me.ImageList.Images.SetKeyName(2, "Info.png")
        Me.ImageList.Images.SetKeyName(3, "Question.png")
        '
        'bttnRetry
        '
        Me.bttnRetry.Location = New System.Drawing.Point(90, 126)
        Me.bttnRetry.Name = "bttnRetry"
        Me.bttnRetry.Size = New System.Drawing.Size(75, 29)
        Me.bttnRetry.TabIndex = 2
        Me.bttnRetry.Text = "Retry"
        Me.bttnRetry.UseVisualStyleBackColor = True
        '
        'FrmMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 164)
        Me.Controls.Add(Me.bttnRetry)
        Me.Controls.Add(Me.bttnOk)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.pctrLogo)
        Me.Controls.Add(Me.bttnCancel)
        Me.Controls.Add(Me.bttnNo)
        Me.Controls.Add(Me.bttnYes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMsgBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Rendalor - Mobile InterferenceHunter"
        CType(Me.pctrLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents bttnYes As System.Windows.Forms.Button
    Private WithEvents bttnNo As System.Windows.Forms.Button
    Private WithEvents bttnCancel As System.Windows.Forms.Button
    Private WithEvents pctrLogo As System.Windows.Forms.PictureBox
    Private WithEvents lblMessage As System.Windows.Forms.Label
    Private WithEvents bttnOk As System.Windows.Forms.Button
    Private WithEvents ImageList As System.Windows.Forms.ImageList
    Private WithEvents bttnRetry As System.Windows.Forms.Button
End Class
