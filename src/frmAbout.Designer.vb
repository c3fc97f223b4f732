<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Me.Copyright = New System.Windows.Forms.Label
        Me.Version = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.bttnOk = New System.Windows.Forms.Button
        Me.lvKeys = New System.Windows.Forms.ListView
        Me.colModel = New System.Windows.Forms.ColumnHeader
        Me.colSerial = New System.Windows.Forms.ColumnHeader
        Me.ColKey = New System.Windows.Forms.ColumnHeader
        Me.colVersion = New System.Windows.Forms.ColumnHeader
        Me.colExpiration = New System.Windows.Forms.ColumnHeader
        Me.ApplicationTitle = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lnkRemoveExpired = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Copyright
        '
        Me.Copyright.AutoSize = True
        Me.Copyright.BackColor = System.Drawing.Color.Transparent
        Me.Copyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Copyright.ForeColor = System.Drawing.Color.White
        Me.Copyright.Location = New System.Drawing.Point(55, 164)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(58, 15)
        Me.Copyright.TabIndex = 2
        Me.Copyright.Text = "Copyright"
        Me.Copyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Version
        '
        Me.Version.AutoSize = True
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.ForeColor = System.Drawing.Color.White
        Me.Version.Location = New System.Drawing.Point(55, 143)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(101, 15)
        Me.Version.TabIndex = 1
        Me.Version.Text = "Version {0}.{1:00}"
        Me.Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(33, 132)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(453, 4)
        Me.Panel1.TabIndex = 6
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = My.Resources.Resources.RendalorLogo1
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(519, 54)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'bttnOk
        '
        Me.bttnOk.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.bttnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bttnOk.Location = New System.Drawing.Point(393, 386)
        Me.bttnOk.Name = "bttnOk"
        Me.bttnOk.Size = New System.Drawing.Size(105, 31)
        Me.bttnOk.TabIndex = 8
        Me.bttnOk.Text = "Ok"
        Me.bttnOk.UseVisualStyleBackColor = False
        '
        'lvKeys
        '
        Me.lvKeys.BackColor = System.Drawing.Color.Black
        Me.lvKeys.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvKeys.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colModel, Me.colSerial, Me.ColKey, Me.colVersion, Me.colExpiration})
        Me.lvKeys.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvKeys.ForeColor = System.Drawing.Color.White
        Me.lvKeys.FullRowSelect = True
        Me.lvKeys.Location = New System.Drawing.Point(9, 235)
        Me.lvKeys.Name = "lvKeys"
        Me.lvKeys.Size = New System.Drawing.Size(501, 142)
        Me.lvKeys.TabIndex = 29
        Me.lvKeys.UseCompatibleStateImageBehavior = False
        Me.lvKeys.View = System.Windows.Forms.View.Details
        '
        'colModel
        '
        Me.colModel.Text = "Model"
        Me.colModel.Width = 64
        '
        'colSerial
        '
        Me.colSerial.Text = "Serial #"
        Me.colSerial.Width = 64
        '
        'ColKey
        '
        Me.ColKey.Text = "License Key"
        Me.ColKey.Width = 220
        '
        'colVersion
        '
        Me.colVersion.Text = "Version"
        Me.colVersion.Width = 52
        '
        'colExpiration
        '
        Me.colExpiration.Text = "Expiration"
        Me.colExpiration.Width = 76
        '
        'ApplicationTitle
        '
        Me.ApplicationTitle.AutoSize = True
        Me.ApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.ApplicationTitle.Font = New System.Drawing.Font("MS Reference Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplicationTitle.ForeColor = System.Drawing.Color.Chartreuse
        Me.ApplicationTitle.Location = New System.Drawing.Point(96, 67)
        Me.ApplicationTitle.Name = "ApplicationTitle"
        Me.ApplicationTitle.Size = New System.Drawing.Size(324, 29)
        Me.ApplicationTitle.TabIndex = 30
        Me.ApplicationTitle.Text = "Mobile InterferenceHunter"
        Me.ApplicationTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Chartreuse
        Me.Label1.Location = New System.Drawing.Point(414, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 15)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "TM"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.ForeColor = System.Drawing.Color.White
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Chartreuse
        Me.LinkLabel1.Location = New System.Drawing.Point(18, 395)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(101, 15)
        Me.LinkLabel1.TabIndex = 32
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.Rendalor.com"
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.Chartreuse
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("MS Reference Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Chartreuse
        Me.Label2.Location = New System.Drawing.Point(96, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(324, 29)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "MX280007A"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lnkRemoveExpired
        '
        Me.lnkRemoveExpired.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkRemoveExpired.ForeColor = System.Drawing.Color.White
        Me.lnkRemoveExpired.LinkColor = System.Drawing.Color.White
        Me.lnkRemoveExpired.Location = New System.Drawing.Point(125, 391)
        Me.lnkRemoveExpired.Name = "lnkRemoveExpired"
        Me.lnkRemoveExpired.Size = New System.Drawing.Size(259, 25)
        Me.lnkRemoveExpired.TabIndex = 34
        Me.lnkRemoveExpired.TabStop = True
        Me.lnkRemoveExpired.Text = "Hide Expired && Superseded Licenses"
        Me.lnkRemoveExpired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lnkRemoveExpired.VisitedLinkColor = System.Drawing.Color.White
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(55, 204)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(285, 15)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Copyright © 2000,2001,2002,2003 ymnk, JCraft,Inc."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(55, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(183, 15)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Copyright © 2012 Easy GIS .NET"
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(519, 424)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lnkRemoveExpired)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ApplicationTitle)
        Me.Controls.Add(Me.lvKeys)
        Me.Controls.Add(Me.bttnOk)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.Copyright)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bttnOk As System.Windows.Forms.Button
    Friend WithEvents lvKeys As System.Windows.Forms.ListView
    Friend WithEvents colModel As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSerial As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColKey As System.Windows.Forms.ColumnHeader
    Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents colVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents colExpiration As System.Windows.Forms.ColumnHeader
    Friend WithEvents lnkRemoveExpired As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
