<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenseRegistration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenseRegistration))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.rbUninstallMe = New System.Windows.Forms.RadioButton()
        Me.rbUninstallThem = New System.Windows.Forms.RadioButton()
        Me.rbDoNothing = New System.Windows.Forms.RadioButton()
        Me.lblUninstallMe = New System.Windows.Forms.Label()
        Me.lblUninstallThem = New System.Windows.Forms.Label()
        Me.lblDoNothing = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblHeader)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(575, 100)
        Me.Panel1.TabIndex = 0
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Location = New System.Drawing.Point(127, 33)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(436, 54)
        Me.lblHeader.TabIndex = 2
        Me.lblHeader.Text = "The Pelviria license key that has been installed on this computer is already in use " &
    "on the computer named {0}." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please choose from the following opti" &
    "ons..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(127, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(377, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "The Pelviria license for this computer is in use on another machine"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(95, 74)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(488, 372)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'rbUninstallMe
        '
        Me.rbUninstallMe.AutoSize = True
        Me.rbUninstallMe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbUninstallMe.Location = New System.Drawing.Point(74, 132)
        Me.rbUninstallMe.Name = "rbUninstallMe"
        Me.rbUninstallMe.Size = New System.Drawing.Size(248, 17)
        Me.rbUninstallMe.TabIndex = 3
        Me.rbUninstallMe.TabStop = True
        Me.rbUninstallMe.Text = "Uninstall the license from this computer"
        Me.rbUninstallMe.UseVisualStyleBackColor = True
        '
        'rbUninstallThem
        '
        Me.rbUninstallThem.AutoSize = True
        Me.rbUninstallThem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbUninstallThem.Location = New System.Drawing.Point(74, 212)
        Me.rbUninstallThem.Name = "rbUninstallThem"
        Me.rbUninstallThem.Size = New System.Drawing.Size(308, 17)
        Me.rbUninstallThem.TabIndex = 3
        Me.rbUninstallThem.TabStop = True
        Me.rbUninstallThem.Text = "Uninstall the license from the computer named {0}"
        Me.rbUninstallThem.UseVisualStyleBackColor = True
        '
        'rbDoNothing
        '
        Me.rbDoNothing.AutoSize = True
        Me.rbDoNothing.Checked = True
        Me.rbDoNothing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDoNothing.Location = New System.Drawing.Point(74, 298)
        Me.rbDoNothing.Name = "rbDoNothing"
        Me.rbDoNothing.Size = New System.Drawing.Size(87, 17)
        Me.rbDoNothing.TabIndex = 3
        Me.rbDoNothing.TabStop = True
        Me.rbDoNothing.Text = "Do nothing"
        Me.rbDoNothing.UseVisualStyleBackColor = True
        '
        'lblUninstallMe
        '
        Me.lblUninstallMe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUninstallMe.Location = New System.Drawing.Point(117, 152)
        Me.lblUninstallMe.Name = "lblUninstallMe"
        Me.lblUninstallMe.Size = New System.Drawing.Size(379, 53)
        Me.lblUninstallMe.TabIndex = 4
        Me.lblUninstallMe.Text = "The license will be uninstalled from this computer and Pelviria will exit. You can " &
    "then enter a different Pelviria license key the next time you start Pelviria on this " &
    "computer."
        '
        'lblUninstallThem
        '
        Me.lblUninstallThem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUninstallThem.Location = New System.Drawing.Point(117, 232)
        Me.lblUninstallThem.Name = "lblUninstallThem"
        Me.lblUninstallThem.Size = New System.Drawing.Size(379, 53)
        Me.lblUninstallThem.TabIndex = 5
        Me.lblUninstallThem.Text = "Choose this option if you no longer use Pelviria on the computer named {0}. The lic" &
    "ense key will be removed for {0} and you can use the license key on this compute" &
    "r instead."
        '
        'lblDoNothing
        '
        Me.lblDoNothing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDoNothing.Location = New System.Drawing.Point(117, 318)
        Me.lblDoNothing.Name = "lblDoNothing"
        Me.lblDoNothing.Size = New System.Drawing.Size(379, 32)
        Me.lblDoNothing.TabIndex = 6
        Me.lblDoNothing.Text = "Do nothing, Pelviria will close when you click the OK button."
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(151, 382)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(246, 13)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Click here to purchase an Pelviria license key online"
        '
        'frmLicenseRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(575, 407)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lblDoNothing)
        Me.Controls.Add(Me.lblUninstallThem)
        Me.Controls.Add(Me.lblUninstallMe)
        Me.Controls.Add(Me.rbDoNothing)
        Me.Controls.Add(Me.rbUninstallThem)
        Me.Controls.Add(Me.rbUninstallMe)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenseRegistration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Registration Error"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents rbUninstallMe As System.Windows.Forms.RadioButton
    Friend WithEvents rbUninstallThem As System.Windows.Forms.RadioButton
    Friend WithEvents rbDoNothing As System.Windows.Forms.RadioButton
    Friend WithEvents lblUninstallMe As System.Windows.Forms.Label
    Friend WithEvents lblUninstallThem As System.Windows.Forms.Label
    Friend WithEvents lblDoNothing As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
