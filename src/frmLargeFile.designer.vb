<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLargeFile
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
        Me.radioLoadLast = New System.Windows.Forms.RadioButton
        Me.radioLoadFirst = New System.Windows.Forms.RadioButton
        Me.radioSkipEven = New System.Windows.Forms.RadioButton
        Me.radioLoadNoTraces = New System.Windows.Forms.RadioButton
        Me.bttnOk = New System.Windows.Forms.Button
        Me.bttnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'radioLoadLast
        '
        Me.radioLoadLast.AutoSize = True
        Me.radioLoadLast.Checked = True
        Me.radioLoadLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioLoadLast.Location = New System.Drawing.Point(26, 47)
        Me.radioLoadLast.Name = "radioLoadLast"
        Me.radioLoadLast.Size = New System.Drawing.Size(231, 19)
        Me.radioLoadLast.TabIndex = 0
        Me.radioLoadLast.TabStop = True
        Me.radioLoadLast.Text = "Skip traces at the beginning of the file."
        Me.radioLoadLast.UseVisualStyleBackColor = True
        '
        'radioLoadFirst
        '
        Me.radioLoadFirst.AutoSize = True
        Me.radioLoadFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioLoadFirst.Location = New System.Drawing.Point(26, 69)
        Me.radioLoadFirst.Name = "radioLoadFirst"
        Me.radioLoadFirst.Size = New System.Drawing.Size(197, 19)
        Me.radioLoadFirst.TabIndex = 1
        Me.radioLoadFirst.Text = "Skip traces at the end fo the file."
        Me.radioLoadFirst.UseVisualStyleBackColor = True
        '
        'radioSkipEven
        '
        Me.radioSkipEven.AutoSize = True
        Me.radioSkipEven.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioSkipEven.Location = New System.Drawing.Point(26, 91)
        Me.radioSkipEven.Name = "radioSkipEven"
        Me.radioSkipEven.Size = New System.Drawing.Size(325, 19)
        Me.radioSkipEven.TabIndex = 2
        Me.radioSkipEven.Text = "Load half of the file, skipping every other measurement."
        Me.radioSkipEven.UseVisualStyleBackColor = True
        '
        'radioLoadNoTraces
        '
        Me.radioLoadNoTraces.AutoSize = True
        Me.radioLoadNoTraces.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioLoadNoTraces.Location = New System.Drawing.Point(26, 113)
        Me.radioLoadNoTraces.Name = "radioLoadNoTraces"
        Me.radioLoadNoTraces.Size = New System.Drawing.Size(339, 19)
        Me.radioLoadNoTraces.TabIndex = 3
        Me.radioLoadNoTraces.Text = "Load all power measurements, but do not load trace data."
        Me.radioLoadNoTraces.UseVisualStyleBackColor = True
        '
        'bttnOk
        '
        Me.bttnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnOk.Location = New System.Drawing.Point(198, 143)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(75, 30)
        Me.bttnOk.TabIndex = 5
        Me.bttnOk.Text = "Ok"
        Me.bttnOk.UseVisualStyleBackColor = True
        '
        'bttnCancel
        '
        Me.bttnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bttnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bttnCancel.Location = New System.Drawing.Point(279, 143)
        Me.bttnCancel.Name = "bttnCancel"
        Me.bttnCancel.Size = New System.Drawing.Size(75, 30)
        Me.bttnCancel.TabIndex = 6
        Me.bttnCancel.Text = "Cancel"
        Me.bttnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(254, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "This file is too large (%n%) to load all at once."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(277, 15)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Please select an option below for how to proceed."
        '
        'frmLargeFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(372, 181)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bttnCancel)
        Me.Controls.Add(Me.bttnOk)
        Me.Controls.Add(Me.radioLoadNoTraces)
        Me.Controls.Add(Me.radioSkipEven)
        Me.Controls.Add(Me.radioLoadFirst)
        Me.Controls.Add(Me.radioLoadLast)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLargeFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " File Too Large"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents radioLoadLast As System.Windows.Forms.RadioButton
    Friend WithEvents radioLoadFirst As System.Windows.Forms.RadioButton
    Friend WithEvents radioSkipEven As System.Windows.Forms.RadioButton
    Friend WithEvents radioLoadNoTraces As System.Windows.Forms.RadioButton
    Friend WithEvents bttnOk As System.Windows.Forms.Button
    Friend WithEvents bttnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
