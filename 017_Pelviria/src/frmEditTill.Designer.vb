<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditTill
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditTill))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.pnNewTill = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ddlCashAccount = New System.Windows.Forms.ComboBox()
        Me.ddlOtherAccount = New System.Windows.Forms.ComboBox()
        Me.ddlCardAccount = New System.Windows.Forms.ComboBox()
        Me.ddlChequeAccount = New System.Windows.Forms.ComboBox()
        Me.ddlFloatAccount = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnAdvanced = New System.Windows.Forms.Button()
        Me.pnAdvanced = New System.Windows.Forms.Panel()
        Me.pnTopContainer = New System.Windows.Forms.Panel()
        Me.pnUpgradeComputer = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ddlTillAccount = New System.Windows.Forms.ComboBox()
        Me.lblTillAccount = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnNewTill.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnAdvanced.SuspendLayout()
        Me.pnTopContainer.SuspendLayout()
        Me.pnUpgradeComputer.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(481, 442)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(400, 442)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'pnNewTill
        '
        Me.pnNewTill.BackColor = System.Drawing.Color.White
        Me.pnNewTill.Controls.Add(Me.Label5)
        Me.pnNewTill.Controls.Add(Me.Label4)
        Me.pnNewTill.Controls.Add(Me.PictureBox1)
        Me.pnNewTill.Location = New System.Drawing.Point(12, 3)
        Me.pnNewTill.Name = "pnNewTill"
        Me.pnNewTill.Size = New System.Drawing.Size(428, 126)
        Me.pnNewTill.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(108, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(435, 78)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "This is the first time you have used the Point of Sale on this computer." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
    "Before you can use the POS you will need to configure this computer as a till." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Enter a descr" &
    "iption for this till below."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(108, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Configure New Till"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(79, 74)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label2.Size = New System.Drawing.Size(131, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Transfer cash to the"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(14, 212)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label3.Size = New System.Drawing.Size(163, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Transfer float from"
        Me.ToolTip1.SetToolTip(Me.Label3, "When you enter a float into the till, Pelviria will transfer the float" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from the account sp" &
        "ecified here.")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(383, 212)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "account"
        Me.ToolTip1.SetToolTip(Me.Label6, "When you enter a float into the till, Pelviria will transfer the float" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from the account sp" &
        "ecified here.")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(373, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "account"
        Me.ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(96, 145)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label8.Size = New System.Drawing.Size(131, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Till description"
        Me.ToolTip1.SetToolTip(Me.Label8, "Enter a description for this till.")
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(235, 142)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(187, 20)
        Me.txtDescription.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtDescription, "Enter a description for this till.")
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(36, 54)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label9.Size = New System.Drawing.Size(131, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Transfer cheques to the"
        Me.ToolTip1.SetToolTip(Me.Label9, resources.GetString("Label9.ToolTip"))
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(373, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "account"
        Me.ToolTip1.SetToolTip(Me.Label10, resources.GetString("Label10.ToolTip"))
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(4, 81)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label11.Size = New System.Drawing.Size(163, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Transfer card payments to the"
        Me.ToolTip1.SetToolTip(Me.Label11, resources.GetString("Label11.ToolTip"))
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(373, 81)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "account"
        Me.ToolTip1.SetToolTip(Me.Label12, resources.GetString("Label12.ToolTip"))
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 108)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label13.Size = New System.Drawing.Size(161, 13)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Transfer other payments to the"
        Me.ToolTip1.SetToolTip(Me.Label13, resources.GetString("Label13.ToolTip"))
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(373, 108)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(46, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "account"
        Me.ToolTip1.SetToolTip(Me.Label14, resources.GetString("Label14.ToolTip"))
        '
        'ddlCashAccount
        '
        Me.ddlCashAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCashAccount.FormattingEnabled = True
        Me.ddlCashAccount.Location = New System.Drawing.Point(175, 24)
        Me.ddlCashAccount.Name = "ddlCashAccount"
        Me.ddlCashAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlCashAccount.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ddlCashAccount, resources.GetString("ddlCashAccount.ToolTip"))
        '
        'ddlOtherAccount
        '
        Me.ddlOtherAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlOtherAccount.FormattingEnabled = True
        Me.ddlOtherAccount.Location = New System.Drawing.Point(175, 105)
        Me.ddlOtherAccount.Name = "ddlOtherAccount"
        Me.ddlOtherAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlOtherAccount.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ddlOtherAccount, resources.GetString("ddlOtherAccount.ToolTip"))
        '
        'ddlCardAccount
        '
        Me.ddlCardAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCardAccount.FormattingEnabled = True
        Me.ddlCardAccount.Location = New System.Drawing.Point(175, 78)
        Me.ddlCardAccount.Name = "ddlCardAccount"
        Me.ddlCardAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlCardAccount.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ddlCardAccount, resources.GetString("ddlCardAccount.ToolTip"))
        '
        'ddlChequeAccount
        '
        Me.ddlChequeAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlChequeAccount.FormattingEnabled = True
        Me.ddlChequeAccount.Location = New System.Drawing.Point(175, 51)
        Me.ddlChequeAccount.Name = "ddlChequeAccount"
        Me.ddlChequeAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlChequeAccount.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ddlChequeAccount, resources.GetString("ddlChequeAccount.ToolTip"))
        '
        'ddlFloatAccount
        '
        Me.ddlFloatAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFloatAccount.FormattingEnabled = True
        Me.ddlFloatAccount.Location = New System.Drawing.Point(185, 208)
        Me.ddlFloatAccount.Name = "ddlFloatAccount"
        Me.ddlFloatAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlFloatAccount.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ddlFloatAccount, "When you enter a float into the till, Pelviria will transfer the float" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from the account sp" &
        "ecified here.")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ddlCashAccount)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ddlOtherAccount)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.ddlCardAccount)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.ddlChequeAccount)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(452, 145)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "After cashing up"
        '
        'btnAdvanced
        '
        Me.btnAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdvanced.Location = New System.Drawing.Point(293, 442)
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.Size = New System.Drawing.Size(101, 23)
        Me.btnAdvanced.TabIndex = 28
        Me.btnAdvanced.Text = "Advanced >>"
        Me.btnAdvanced.UseVisualStyleBackColor = True
        '
        'pnAdvanced
        '
        Me.pnAdvanced.Controls.Add(Me.lblTillAccount)
        Me.pnAdvanced.Controls.Add(Me.ddlTillAccount)
        Me.pnAdvanced.Controls.Add(Me.GroupBox1)
        Me.pnAdvanced.Controls.Add(Me.ddlFloatAccount)
        Me.pnAdvanced.Controls.Add(Me.Label3)
        Me.pnAdvanced.Controls.Add(Me.Label1)
        Me.pnAdvanced.Controls.Add(Me.Label6)
        Me.pnAdvanced.Location = New System.Drawing.Point(50, 179)
        Me.pnAdvanced.Name = "pnAdvanced"
        Me.pnAdvanced.Size = New System.Drawing.Size(473, 234)
        Me.pnAdvanced.TabIndex = 29
        Me.pnAdvanced.Visible = False
        '
        'pnTopContainer
        '
        Me.pnTopContainer.Controls.Add(Me.pnUpgradeComputer)
        Me.pnTopContainer.Controls.Add(Me.pnNewTill)
        Me.pnTopContainer.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnTopContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnTopContainer.Name = "pnTopContainer"
        Me.pnTopContainer.Size = New System.Drawing.Size(563, 122)
        Me.pnTopContainer.TabIndex = 30
        '
        'pnUpgradeComputer
        '
        Me.pnUpgradeComputer.BackColor = System.Drawing.Color.White
        Me.pnUpgradeComputer.Controls.Add(Me.Label15)
        Me.pnUpgradeComputer.Controls.Add(Me.Label16)
        Me.pnUpgradeComputer.Controls.Add(Me.PictureBox2)
        Me.pnUpgradeComputer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnUpgradeComputer.Location = New System.Drawing.Point(0, 0)
        Me.pnUpgradeComputer.Name = "pnUpgradeComputer"
        Me.pnUpgradeComputer.Size = New System.Drawing.Size(563, 122)
        Me.pnUpgradeComputer.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(108, 35)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(435, 78)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = resources.GetString("Label15.Text")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(108, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(148, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Upgrade Computer to Till"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(13, 13)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(79, 74)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'ddlTillAccount
        '
        Me.ddlTillAccount.FormattingEnabled = True
        Me.ddlTillAccount.Location = New System.Drawing.Point(185, 177)
        Me.ddlTillAccount.Name = "ddlTillAccount"
        Me.ddlTillAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlTillAccount.TabIndex = 28
        '
        'lblTillAccount
        '
        Me.lblTillAccount.Location = New System.Drawing.Point(10, 180)
        Me.lblTillAccount.Name = "lblTillAccount"
        Me.lblTillAccount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblTillAccount.Size = New System.Drawing.Size(167, 13)
        Me.lblTillAccount.TabIndex = 29
        Me.lblTillAccount.Text = "Route till payments to the"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(383, 180)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "account"
        '
        'frmEditTill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 472)
        Me.Controls.Add(Me.pnTopContainer)
        Me.Controls.Add(Me.pnAdvanced)
        Me.Controls.Add(Me.btnAdvanced)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditTill"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configure New Till"
        Me.pnNewTill.ResumeLayout(False)
        Me.pnNewTill.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnAdvanced.ResumeLayout(False)
        Me.pnAdvanced.PerformLayout()
        Me.pnTopContainer.ResumeLayout(False)
        Me.pnUpgradeComputer.ResumeLayout(False)
        Me.pnUpgradeComputer.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents pnNewTill As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ddlCashAccount As System.Windows.Forms.ComboBox
    Friend WithEvents ddlFloatAccount As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ddlChequeAccount As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ddlCardAccount As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ddlOtherAccount As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents pnAdvanced As System.Windows.Forms.Panel
    Friend WithEvents pnTopContainer As System.Windows.Forms.Panel
    Friend WithEvents pnUpgradeComputer As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ddlTillAccount As System.Windows.Forms.ComboBox
    Friend WithEvents lblTillAccount As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
