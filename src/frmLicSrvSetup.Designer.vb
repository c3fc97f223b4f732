<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicSrvSetup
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
        Me.bttnOk = New System.Windows.Forms.Button()
        Me.bttnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHostname = New System.Windows.Forms.TextBox()
        Me.txtPortNumber = New System.Windows.Forms.TextBox()
        Me.lblInstruct = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.updnDays = New System.Windows.Forms.NumericUpDown()
        CType(Me.updnDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bttnOk
        '
        Me.bttnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnOk.Location = New System.Drawing.Point(148, 146)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(75, 32)
        Me.bttnOk.TabIndex = 7
        Me.bttnOk.Text = "Ok"
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Location = New System.Drawing.Point(229, 146)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(75, 32)
        Me.bttnCancel.TabIndex = 8
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Hostname or IP address:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(143, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "License Server Port Number:"
        '
        'txtHostname
        '
        Me.txtHostname.Location = New System.Drawing.Point(140, 69)
        Me.txtHostname.Name = "txtHostname"
        Me.txtHostname.Size = New System.Drawing.Size(166, 20)
        Me.txtHostname.TabIndex = 2
        '
        'txtPortNumber
        '
        Me.txtPortNumber.Location = New System.Drawing.Point(240, 93)
        Me.txtPortNumber.MaxLength = 8
        Me.txtPortNumber.Name = "txtPortNumber"
        Me.txtPortNumber.Size = New System.Drawing.Size(66, 20)
        Me.txtPortNumber.TabIndex = 4
        '
        'lblInstruct
        '
        Me.lblInstruct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstruct.Location = New System.Drawing.Point(12, 9)
        Me.lblInstruct.Name = "lblInstruct"
        Me.lblInstruct.Size = New System.Drawing.Size(294, 44)
        Me.lblInstruct.TabIndex = 0
        Me.lblInstruct.Text = "Label3"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 119)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(211, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Number of Days to Hold Network Licenses:"
        '
        'updnDays
        '
        Me.updnDays.Location = New System.Drawing.Point(261, 117)
        Me.updnDays.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.updnDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updnDays.Name = "updnDays"
        Me.updnDays.Size = New System.Drawing.Size(45, 20)
        Me.updnDays.TabIndex = 6
        Me.updnDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.updnDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'frmLicSrvSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(316, 186)
        Me.Controls.Add(Me.updnDays)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblInstruct)
        Me.Controls.Add(Me.txtPortNumber)
        Me.Controls.Add(Me.txtHostname)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bttnCancel)
        Me.Controls.Add(Me.bttnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "frmLicSrvSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " License Server Settings"
        CType(Me.updnDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bttnOk As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHostname As System.Windows.Forms.TextBox
    Friend WithEvents txtPortNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblInstruct As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents updnDays As System.Windows.Forms.NumericUpDown
End Class
