<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPSConfig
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
        Me.components = New System.ComponentModel.Container
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.bttnTest = New System.Windows.Forms.Button
        Me.Ok = New System.Windows.Forms.Button
        Me.lblLongitude = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblGPSTime = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblLatitude = New System.Windows.Forms.Label
        Me.lblGPSFix = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.radioInternalGPS = New System.Windows.Forms.RadioButton
        Me.radioExternalGPS = New System.Windows.Forms.RadioButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblDeviceName = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.White
        Me.lblInstructions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstructions.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.Location = New System.Drawing.Point(8, 8)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(365, 156)
        Me.lblInstructions.TabIndex = 0
        '
        'bttnTest
        '
        Me.bttnTest.Enabled = False
        Me.bttnTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnTest.Location = New System.Drawing.Point(289, 229)
        Me.bttnTest.Name = "bttnTest"
        Me.bttnTest.Size = New System.Drawing.Size(80, 31)
        Me.bttnTest.TabIndex = 9
        Me.bttnTest.Text = "Start"
        Me.bttnTest.UseVisualStyleBackColor = True
        '
        'Ok
        '
        Me.Ok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ok.Location = New System.Drawing.Point(289, 265)
        Me.Ok.Name = "Ok"
        Me.Ok.Size = New System.Drawing.Size(80, 31)
        Me.Ok.TabIndex = 10
        Me.Ok.Text = "Ok"
        Me.Ok.UseVisualStyleBackColor = True
        '
        'lblLongitude
        '
        Me.lblLongitude.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLongitude.Location = New System.Drawing.Point(150, 33)
        Me.lblLongitude.Name = "lblLongitude"
        Me.lblLongitude.Size = New System.Drawing.Size(81, 17)
        Me.lblLongitude.TabIndex = 15
        Me.lblLongitude.Text = " "
        Me.lblLongitude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDate
        '
        Me.lblDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDate.Location = New System.Drawing.Point(67, 53)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(81, 17)
        Me.lblDate.TabIndex = 14
        Me.lblDate.Text = " "
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGPSTime
        '
        Me.lblGPSTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGPSTime.Location = New System.Drawing.Point(150, 53)
        Me.lblGPSTime.Name = "lblGPSTime"
        Me.lblGPSTime.Size = New System.Drawing.Size(81, 17)
        Me.lblGPSTime.TabIndex = 13
        Me.lblGPSTime.Text = " "
        Me.lblGPSTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 54)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Time:"
        '
        'lblLatitude
        '
        Me.lblLatitude.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLatitude.Location = New System.Drawing.Point(67, 33)
        Me.lblLatitude.Name = "lblLatitude"
        Me.lblLatitude.Size = New System.Drawing.Size(81, 17)
        Me.lblLatitude.TabIndex = 9
        Me.lblLatitude.Text = " "
        Me.lblLatitude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGPSFix
        '
        Me.lblGPSFix.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGPSFix.Location = New System.Drawing.Point(67, 12)
        Me.lblGPSFix.Name = "lblGPSFix"
        Me.lblGPSFix.Size = New System.Drawing.Size(164, 17)
        Me.lblGPSFix.TabIndex = 7
        Me.lblGPSFix.Text = " ..."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Location:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Status:"
        '
        'radioInternalGPS
        '
        Me.radioInternalGPS.AutoSize = True
        Me.radioInternalGPS.Checked = True
        Me.radioInternalGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioInternalGPS.Location = New System.Drawing.Point(18, 174)
        Me.radioInternalGPS.Name = "radioInternalGPS"
        Me.radioInternalGPS.Size = New System.Drawing.Size(319, 19)
        Me.radioInternalGPS.TabIndex = 18
        Me.radioInternalGPS.TabStop = True
        Me.radioInternalGPS.Text = "Instrument GPS (GPS built into the spectrum analyzer)"
        Me.radioInternalGPS.UseVisualStyleBackColor = True
        '
        'radioExternalGPS
        '
        Me.radioExternalGPS.AutoSize = True
        Me.radioExternalGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioExternalGPS.Location = New System.Drawing.Point(18, 199)
        Me.radioExternalGPS.Name = "radioExternalGPS"
        Me.radioExternalGPS.Size = New System.Drawing.Size(73, 19)
        Me.radioExternalGPS.TabIndex = 19
        Me.radioExternalGPS.Text = "External:"
        Me.radioExternalGPS.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lblDeviceName
        '
        Me.lblDeviceName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeviceName.Location = New System.Drawing.Point(91, 200)
        Me.lblDeviceName.Name = "lblDeviceName"
        Me.lblDeviceName.Size = New System.Drawing.Size(283, 17)
        Me.lblDeviceName.TabIndex = 20
        Me.lblDeviceName.Text = " Not found"
        Me.lblDeviceName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.lblLongitude)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.lblGPSFix)
        Me.GroupBox2.Controls.Add(Me.lblDate)
        Me.GroupBox2.Controls.Add(Me.lblLatitude)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.lblGPSTime)
        Me.GroupBox2.Location = New System.Drawing.Point(37, 222)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 76)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        '
        'frmGPSConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 306)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblDeviceName)
        Me.Controls.Add(Me.radioExternalGPS)
        Me.Controls.Add(Me.radioInternalGPS)
        Me.Controls.Add(Me.Ok)
        Me.Controls.Add(Me.bttnTest)
        Me.Controls.Add(Me.lblInstructions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmGPSConfig"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "USB GPS Communication Setup"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents bttnTest As System.Windows.Forms.Button
    Friend WithEvents Ok As System.Windows.Forms.Button
    Friend WithEvents lblLatitude As System.Windows.Forms.Label
    Friend WithEvents lblGPSFix As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents radioInternalGPS As System.Windows.Forms.RadioButton
    Friend WithEvents radioExternalGPS As System.Windows.Forms.RadioButton
    Friend WithEvents lblGPSTime As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblDeviceName As System.Windows.Forms.Label
    Friend WithEvents lblLongitude As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
