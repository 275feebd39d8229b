<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackupDatabase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBackupDatabase))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBackup = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pnTaskScheduler = New System.Windows.Forms.Panel()
        Me.lblTaskScheduler = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpManualBackup = New System.Windows.Forms.TabPage()
        Me.tpScheduledBackup = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtScheduledBackupDestination = New System.Windows.Forms.TextBox()
        Me.txtManualBackupDestination = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tpManualBackup.SuspendLayout()
        Me.tpScheduledBackup.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(555, 94)
        Me.Panel1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(110, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(416, 49)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Congratulations on choosing to backup your Pelviria data! " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is probably the singl" & _
    "e most important task that you will carry out today. "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(110, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Backup Pelviria"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(74, 68)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(468, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(28, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(499, 114)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'btnBackup
        '
        Me.btnBackup.Location = New System.Drawing.Point(139, 238)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(262, 23)
        Me.btnBackup.TabIndex = 3
        Me.btnBackup.Text = "&Backup Pelviria Now"
        Me.btnBackup.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Enabled = False
        Me.ProgressBar1.Location = New System.Drawing.Point(31, 294)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(479, 23)
        Me.ProgressBar1.TabIndex = 4
        '
        'lblStatus
        '
        Me.lblStatus.Enabled = False
        Me.lblStatus.Location = New System.Drawing.Point(28, 322)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(482, 68)
        Me.lblStatus.TabIndex = 5
        Me.lblStatus.Text = "Idle - click the 'Backup Pelviria Now' button to start..."
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(31, 157)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(39, 30)
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'pnTaskScheduler
        '
        Me.pnTaskScheduler.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTaskScheduler.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnTaskScheduler.Location = New System.Drawing.Point(8, 239)
        Me.pnTaskScheduler.Name = "pnTaskScheduler"
        Me.pnTaskScheduler.Size = New System.Drawing.Size(530, 164)
        Me.pnTaskScheduler.TabIndex = 0
        '
        'lblTaskScheduler
        '
        Me.lblTaskScheduler.AutoSize = True
        Me.lblTaskScheduler.Location = New System.Drawing.Point(6, 222)
        Me.lblTaskScheduler.Name = "lblTaskScheduler"
        Me.lblTaskScheduler.Size = New System.Drawing.Size(103, 13)
        Me.lblTaskScheduler.TabIndex = 7
        Me.lblTaskScheduler.Text = "Scheduled Backups"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpManualBackup)
        Me.TabControl1.Controls.Add(Me.tpScheduledBackup)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 94)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(555, 440)
        Me.TabControl1.TabIndex = 8
        '
        'tpManualBackup
        '
        Me.tpManualBackup.Controls.Add(Me.txtManualBackupDestination)
        Me.tpManualBackup.Controls.Add(Me.Label3)
        Me.tpManualBackup.Controls.Add(Me.btnBackup)
        Me.tpManualBackup.Controls.Add(Me.PictureBox2)
        Me.tpManualBackup.Controls.Add(Me.ProgressBar1)
        Me.tpManualBackup.Controls.Add(Me.lblStatus)
        Me.tpManualBackup.Location = New System.Drawing.Point(4, 22)
        Me.tpManualBackup.Name = "tpManualBackup"
        Me.tpManualBackup.Padding = New System.Windows.Forms.Padding(3)
        Me.tpManualBackup.Size = New System.Drawing.Size(547, 414)
        Me.tpManualBackup.TabIndex = 0
        Me.tpManualBackup.Text = "Manual Backup"
        '
        'tpScheduledBackup
        '
        Me.tpScheduledBackup.Controls.Add(Me.txtScheduledBackupDestination)
        Me.tpScheduledBackup.Controls.Add(Me.Label7)
        Me.tpScheduledBackup.Controls.Add(Me.PictureBox3)
        Me.tpScheduledBackup.Controls.Add(Me.lblTaskScheduler)
        Me.tpScheduledBackup.Controls.Add(Me.pnTaskScheduler)
        Me.tpScheduledBackup.Location = New System.Drawing.Point(4, 22)
        Me.tpScheduledBackup.Name = "tpScheduledBackup"
        Me.tpScheduledBackup.Padding = New System.Windows.Forms.Padding(3)
        Me.tpScheduledBackup.Size = New System.Drawing.Size(547, 414)
        Me.tpScheduledBackup.TabIndex = 1
        Me.tpScheduledBackup.Text = "Scheduled Backups"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 534)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(555, 45)
        Me.Panel2.TabIndex = 9
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(31, 157)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(39, 30)
        Me.PictureBox3.TabIndex = 10
        Me.PictureBox3.TabStop = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(28, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(499, 114)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'txtScheduledBackupDestination
        '
        Me.txtScheduledBackupDestination.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtScheduledBackupDestination.Location = New System.Drawing.Point(76, 157)
        Me.txtScheduledBackupDestination.Multiline = True
        Me.txtScheduledBackupDestination.Name = "txtScheduledBackupDestination"
        Me.txtScheduledBackupDestination.ReadOnly = True
        Me.txtScheduledBackupDestination.Size = New System.Drawing.Size(422, 62)
        Me.txtScheduledBackupDestination.TabIndex = 12
        Me.txtScheduledBackupDestination.Text = "For security reasons your backups will be created on your Pelviria database server " & _
    "named {0} in the folder {1}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtManualBackupDestination
        '
        Me.txtManualBackupDestination.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtManualBackupDestination.Location = New System.Drawing.Point(76, 157)
        Me.txtManualBackupDestination.Multiline = True
        Me.txtManualBackupDestination.Name = "txtManualBackupDestination"
        Me.txtManualBackupDestination.ReadOnly = True
        Me.txtManualBackupDestination.Size = New System.Drawing.Size(422, 62)
        Me.txtManualBackupDestination.TabIndex = 13
        Me.txtManualBackupDestination.Text = "For security reasons your backups will be created on your Pelviria database server " & _
    "named {0} in the folder {1}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'frmBackupDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 579)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBackupDatabase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Backup Pelviria"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tpManualBackup.ResumeLayout(False)
        Me.tpManualBackup.PerformLayout()
        Me.tpScheduledBackup.ResumeLayout(False)
        Me.tpScheduledBackup.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnTaskScheduler As System.Windows.Forms.Panel
    Friend WithEvents lblTaskScheduler As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpManualBackup As System.Windows.Forms.TabPage
    Friend WithEvents tpScheduledBackup As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtScheduledBackupDestination As System.Windows.Forms.TextBox
    Friend WithEvents txtManualBackupDestination As System.Windows.Forms.TextBox
End Class
