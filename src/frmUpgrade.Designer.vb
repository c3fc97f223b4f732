<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpgrade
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
        Me.Version = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.LinkLabelDownload = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelReleaseNotes = New System.Windows.Forms.LinkLabel()
        Me.lblReleaseVersion = New System.Windows.Forms.Label()
        Me.lblInstalledVersion = New System.Windows.Forms.Label()
        Me.LinkLabelInstall = New System.Windows.Forms.LinkLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Version
        '
        Me.Version.AutoSize = True
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.ForeColor = System.Drawing.Color.White
        Me.Version.Location = New System.Drawing.Point(10, 6)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(109, 16)
        Me.Version.TabIndex = 12
        Me.Version.Tag = "Installed Version:  "
        Me.Version.Text = "Installed Version:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(10, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 16)
        Me.Label1.TabIndex = 17
        Me.Label1.Tag = "Release Version:  "
        Me.Label1.Text = "Release Version:"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.White
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(9, 55)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(456, 19)
        Me.lblStatus.TabIndex = 21
        Me.lblStatus.Text = "Downloading »»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»»"
        '
        'LinkLabelDownload
        '
        Me.LinkLabelDownload.AutoSize = True
        Me.LinkLabelDownload.Enabled = False
        Me.LinkLabelDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelDownload.LinkColor = System.Drawing.Color.White
        Me.LinkLabelDownload.Location = New System.Drawing.Point(220, 80)
        Me.LinkLabelDownload.Name = "LinkLabelDownload"
        Me.LinkLabelDownload.Size = New System.Drawing.Size(68, 16)
        Me.LinkLabelDownload.TabIndex = 22
        Me.LinkLabelDownload.TabStop = True
        Me.LinkLabelDownload.Text = "Download"
        Me.LinkLabelDownload.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        '
        'LinkLabelReleaseNotes
        '
        Me.LinkLabelReleaseNotes.AutoSize = True
        Me.LinkLabelReleaseNotes.Enabled = False
        Me.LinkLabelReleaseNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelReleaseNotes.LinkColor = System.Drawing.Color.White
        Me.LinkLabelReleaseNotes.Location = New System.Drawing.Point(10, 80)
        Me.LinkLabelReleaseNotes.Name = "LinkLabelReleaseNotes"
        Me.LinkLabelReleaseNotes.Size = New System.Drawing.Size(130, 16)
        Me.LinkLabelReleaseNotes.TabIndex = 23
        Me.LinkLabelReleaseNotes.TabStop = True
        Me.LinkLabelReleaseNotes.Text = "View Release Notes"
        Me.LinkLabelReleaseNotes.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        '
        'lblReleaseVersion
        '
        Me.lblReleaseVersion.AutoSize = True
        Me.lblReleaseVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblReleaseVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReleaseVersion.ForeColor = System.Drawing.Color.White
        Me.lblReleaseVersion.Location = New System.Drawing.Point(116, 30)
        Me.lblReleaseVersion.Name = "lblReleaseVersion"
        Me.lblReleaseVersion.Size = New System.Drawing.Size(16, 16)
        Me.lblReleaseVersion.TabIndex = 26
        Me.lblReleaseVersion.Tag = ""
        Me.lblReleaseVersion.Text = "..."
        '
        'lblInstalledVersion
        '
        Me.lblInstalledVersion.AutoSize = True
        Me.lblInstalledVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblInstalledVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstalledVersion.ForeColor = System.Drawing.Color.White
        Me.lblInstalledVersion.Location = New System.Drawing.Point(116, 6)
        Me.lblInstalledVersion.Name = "lblInstalledVersion"
        Me.lblInstalledVersion.Size = New System.Drawing.Size(16, 16)
        Me.lblInstalledVersion.TabIndex = 25
        Me.lblInstalledVersion.Tag = ""
        Me.lblInstalledVersion.Text = "..."
        '
        'LinkLabelInstall
        '
        Me.LinkLabelInstall.AutoSize = True
        Me.LinkLabelInstall.Enabled = False
        Me.LinkLabelInstall.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelInstall.LinkColor = System.Drawing.Color.White
        Me.LinkLabelInstall.Location = New System.Drawing.Point(374, 80)
        Me.LinkLabelInstall.Name = "LinkLabelInstall"
        Me.LinkLabelInstall.Size = New System.Drawing.Size(91, 16)
        Me.LinkLabelInstall.TabIndex = 28
        Me.LinkLabelInstall.TabStop = True
        Me.LinkLabelInstall.Text = "Close && Install"
        Me.LinkLabelInstall.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        '
        'Timer1
        '
        '
        'frmUpgrade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(477, 106)
        Me.Controls.Add(Me.LinkLabelInstall)
        Me.Controls.Add(Me.lblReleaseVersion)
        Me.Controls.Add(Me.lblInstalledVersion)
        Me.Controls.Add(Me.LinkLabelReleaseNotes)
        Me.Controls.Add(Me.LinkLabelDownload)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Version)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmUpgrade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " MX280007A Mobile InterferenceHunter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents LinkLabelDownload As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelReleaseNotes As System.Windows.Forms.LinkLabel
    Friend WithEvents lblReleaseVersion As System.Windows.Forms.Label
    Friend WithEvents lblInstalledVersion As System.Windows.Forms.Label
    Friend WithEvents LinkLabelInstall As System.Windows.Forms.LinkLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
