<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRouting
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblPerimeterDrive = New System.Windows.Forms.Label
        Me.lblTargetedRoute = New System.Windows.Forms.Label
        Me.lblSendToPhone = New System.Windows.Forms.Label
        Me.bttnCancel = New System.Windows.Forms.Button
        Me.bttnOk = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkAddCenter = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(496, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This will open your default web browser with Google Maps displayed in 'Directions' " & _
                         "mode. "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(411, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "There are two types of Drive Routes, perimeter driving and targeted driving."
        '
        'lblPerimeterDrive
        '
        Me.lblPerimeterDrive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPerimeterDrive.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerimeterDrive.Location = New System.Drawing.Point(7, 21)
        Me.lblPerimeterDrive.Name = "lblPerimeterDrive"
        Me.lblPerimeterDrive.Size = New System.Drawing.Size(630, 83)
        Me.lblPerimeterDrive.TabIndex = 2
        Me.lblPerimeterDrive.Text = "To create a perimeter drive route"
        '
        'lblTargetedRoute
        '
        Me.lblTargetedRoute.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTargetedRoute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetedRoute.Location = New System.Drawing.Point(7, 21)
        Me.lblTargetedRoute.Name = "lblTargetedRoute"
        Me.lblTargetedRoute.Size = New System.Drawing.Size(630, 51)
        Me.lblTargetedRoute.TabIndex = 3
        Me.lblTargetedRoute.Text = "To craete a targeted drive route"
        '
        'lblSendToPhone
        '
        Me.lblSendToPhone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSendToPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSendToPhone.Location = New System.Drawing.Point(7, 21)
        Me.lblSendToPhone.Name = "lblSendToPhone"
        Me.lblSendToPhone.Size = New System.Drawing.Size(630, 101)
        Me.lblSendToPhone.TabIndex = 4
        Me.lblSendToPhone.Text = "To send directions to a phone"
        '
        'bttnCancel
        '
        Me.bttnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(584, 413)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(75, 33)
        Me.bttnCancel.TabIndex = 6
        Me.bttnCancel.Text = "Close"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'bttnOk
        '
        Me.bttnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnOk.Location = New System.Drawing.Point(441, 413)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(137, 33)
        Me.bttnOk.TabIndex = 7
        Me.bttnOk.Text = "Open Google Maps"
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblPerimeterDrive)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(14, 63)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(7)
        Me.GroupBox1.Size = New System.Drawing.Size(644, 111)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "To create a perimeter drive route:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lblTargetedRoute)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(14, 185)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(7)
        Me.GroupBox2.Size = New System.Drawing.Size(644, 79)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "To create a targeted drive route:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.lblSendToPhone)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(14, 275)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(7)
        Me.GroupBox3.Size = New System.Drawing.Size(644, 129)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "To send directions to a phone:"
        '
        'chkAddCenter
        '
        Me.chkAddCenter.AutoSize = True
        Me.chkAddCenter.Location = New System.Drawing.Point(280, 422)
        Me.chkAddCenter.Name = "chkAddCenter"
        Me.chkAddCenter.Size = New System.Drawing.Size(145, 17)
        Me.chkAddCenter.TabIndex = 14
        Me.chkAddCenter.Text = "Add map center as Origin"
        Me.chkAddCenter.UseVisualStyleBackColor = True
        '
        'frmRouting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(669, 452)
        Me.Controls.Add(Me.chkAddCenter)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.bttnOk)
        Me.Controls.Add(Me.bttnCancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRouting"
        Me.Text = "Creating Drive Routes"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPerimeterDrive As System.Windows.Forms.Label
    Friend WithEvents lblTargetedRoute As System.Windows.Forms.Label
    Friend WithEvents lblSendToPhone As System.Windows.Forms.Label
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents bttnOk As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAddCenter As System.Windows.Forms.CheckBox
End Class
