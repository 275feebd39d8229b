<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditComputer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditComputer))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.pnAddTill = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblTillHeading = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnAddComputer = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.lblComputerHeading = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.lblTillAccount = New System.Windows.Forms.Label
        Me.lblCashTransfer = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ddlFloatAccount = New System.Windows.Forms.ComboBox
        Me.lblChequeTransfer = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblCardTransfer = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblOtherTransfer = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.ddlCashAccount = New System.Windows.Forms.ComboBox
        Me.ddlOtherAccount = New System.Windows.Forms.ComboBox
        Me.ddlCardAccount = New System.Windows.Forms.ComboBox
        Me.ddlChequeAccount = New System.Windows.Forms.ComboBox
        Me.gbPaymentRouting = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtComputerName = New System.Windows.Forms.TextBox
        Me.cbIsTill = New System.Windows.Forms.CheckBox
        Me.pnTillStuff = New System.Windows.Forms.Panel
        Me.lblTillAccountSuffix = New System.Windows.Forms.Label
        Me.ddlTillAccount = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton
        Me.pnAddTill.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnAddComputer.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPaymentRouting.SuspendLayout()
        Me.pnTillStuff.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(491, 483)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(410, 483)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'pnAddTill
        '
        Me.pnAddTill.BackColor = System.Drawing.Color.White
        Me.pnAddTill.Controls.Add(Me.Label5)
        Me.pnAddTill.Controls.Add(Me.lblTillHeading)
        Me.pnAddTill.Controls.Add(Me.PictureBox1)
        Me.pnAddTill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnAddTill.Location = New System.Drawing.Point(0, 0)
        Me.pnAddTill.Name = "pnAddTill"
        Me.pnAddTill.Size = New System.Drawing.Size(573, 130)
        Me.pnAddTill.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(108, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(435, 92)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'lblTillHeading
        '
        Me.lblTillHeading.AutoSize = True
        Me.lblTillHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTillHeading.Location = New System.Drawing.Point(108, 13)
        Me.lblTillHeading.Name = "lblTillHeading"
        Me.lblTillHeading.Size = New System.Drawing.Size(230, 13)
        Me.lblTillHeading.TabIndex = 1
        Me.lblTillHeading.Text = "Configure Payment Routing for New Till"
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
        'pnAddComputer
        '
        Me.pnAddComputer.BackColor = System.Drawing.Color.White
        Me.pnAddComputer.Controls.Add(Me.Label16)
        Me.pnAddComputer.Controls.Add(Me.lblComputerHeading)
        Me.pnAddComputer.Controls.Add(Me.PictureBox2)
        Me.pnAddComputer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnAddComputer.Location = New System.Drawing.Point(0, 0)
        Me.pnAddComputer.Name = "pnAddComputer"
        Me.pnAddComputer.Size = New System.Drawing.Size(573, 130)
        Me.pnAddComputer.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.Location = New System.Drawing.Point(108, 30)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(446, 83)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = resources.GetString("Label16.Text")
        '
        'lblComputerHeading
        '
        Me.lblComputerHeading.AutoSize = True
        Me.lblComputerHeading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComputerHeading.Location = New System.Drawing.Point(108, 13)
        Me.lblComputerHeading.Name = "lblComputerHeading"
        Me.lblComputerHeading.Size = New System.Drawing.Size(266, 13)
        Me.lblComputerHeading.TabIndex = 1
        Me.lblComputerHeading.Text = "Configure Payment Routing for New Computer"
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
        'lblTillAccount
        '
        Me.lblTillAccount.Location = New System.Drawing.Point(21, 8)
        Me.lblTillAccount.Name = "lblTillAccount"
        Me.lblTillAccount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblTillAccount.Size = New System.Drawing.Size(198, 13)
        Me.lblTillAccount.TabIndex = 3
        Me.lblTillAccount.Text = "Routes till payments to the"
        '
        'lblCashTransfer
        '
        Me.lblCashTransfer.Location = New System.Drawing.Point(36, 27)
        Me.lblCashTransfer.Name = "lblCashTransfer"
        Me.lblCashTransfer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblCashTransfer.Size = New System.Drawing.Size(131, 13)
        Me.lblCashTransfer.TabIndex = 3
        Me.lblCashTransfer.Text = "Routes cash to the"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(56, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label3.Size = New System.Drawing.Size(163, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Transfer float from"
        Me.ToolTip1.SetToolTip(Me.Label3, "When you enter a float into the till, Pelviria will transfer the float" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from the account sp" & _
                "ecified here.")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(425, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "account"
        Me.ToolTip1.SetToolTip(Me.Label6, "When you enter a float into the till, Pelviria will transfer the float" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from the account sp" & _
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
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(100, 175)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label8.Size = New System.Drawing.Size(131, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(239, 172)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(187, 20)
        Me.txtDescription.TabIndex = 1
        '
        'ddlFloatAccount
        '
        Me.ddlFloatAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFloatAccount.FormattingEnabled = True
        Me.ddlFloatAccount.Location = New System.Drawing.Point(227, 31)
        Me.ddlFloatAccount.Name = "ddlFloatAccount"
        Me.ddlFloatAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlFloatAccount.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ddlFloatAccount, "When you enter a float into the till, Pelviria will transfer the float" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from the account sp" & _
                "ecified here.")
        '
        'lblChequeTransfer
        '
        Me.lblChequeTransfer.Location = New System.Drawing.Point(36, 54)
        Me.lblChequeTransfer.Name = "lblChequeTransfer"
        Me.lblChequeTransfer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblChequeTransfer.Size = New System.Drawing.Size(131, 13)
        Me.lblChequeTransfer.TabIndex = 3
        Me.lblChequeTransfer.Text = "Routes cheques to the"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(373, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "account"
        '
        'lblCardTransfer
        '
        Me.lblCardTransfer.Location = New System.Drawing.Point(4, 81)
        Me.lblCardTransfer.Name = "lblCardTransfer"
        Me.lblCardTransfer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblCardTransfer.Size = New System.Drawing.Size(163, 13)
        Me.lblCardTransfer.TabIndex = 3
        Me.lblCardTransfer.Text = "Routes card payments to the"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(373, 81)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "account"
        '
        'lblOtherTransfer
        '
        Me.lblOtherTransfer.Location = New System.Drawing.Point(6, 108)
        Me.lblOtherTransfer.Name = "lblOtherTransfer"
        Me.lblOtherTransfer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblOtherTransfer.Size = New System.Drawing.Size(161, 13)
        Me.lblOtherTransfer.TabIndex = 3
        Me.lblOtherTransfer.Text = "Routes other payments to the"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(373, 108)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(46, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "account"
        '
        'ddlCashAccount
        '
        Me.ddlCashAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCashAccount.FormattingEnabled = True
        Me.ddlCashAccount.Location = New System.Drawing.Point(175, 24)
        Me.ddlCashAccount.Name = "ddlCashAccount"
        Me.ddlCashAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlCashAccount.TabIndex = 2
        '
        'ddlOtherAccount
        '
        Me.ddlOtherAccount.DisplayMember = "PaymentAccounts.AccountDescription"
        Me.ddlOtherAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlOtherAccount.FormattingEnabled = True
        Me.ddlOtherAccount.Location = New System.Drawing.Point(175, 105)
        Me.ddlOtherAccount.Name = "ddlOtherAccount"
        Me.ddlOtherAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlOtherAccount.TabIndex = 5
        Me.ddlOtherAccount.ValueMember = "PaymentAccounts.PaymentAccountId"
        '
        'ddlCardAccount
        '
        Me.ddlCardAccount.DisplayMember = "PaymentAccounts.AccountDescription"
        Me.ddlCardAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCardAccount.FormattingEnabled = True
        Me.ddlCardAccount.Location = New System.Drawing.Point(175, 78)
        Me.ddlCardAccount.Name = "ddlCardAccount"
        Me.ddlCardAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlCardAccount.TabIndex = 4
        Me.ddlCardAccount.ValueMember = "PaymentAccounts.PaymentAccountId"
        '
        'ddlChequeAccount
        '
        Me.ddlChequeAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlChequeAccount.FormattingEnabled = True
        Me.ddlChequeAccount.Location = New System.Drawing.Point(175, 51)
        Me.ddlChequeAccount.Name = "ddlChequeAccount"
        Me.ddlChequeAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlChequeAccount.TabIndex = 3
        '
        'gbPaymentRouting
        '
        Me.gbPaymentRouting.Controls.Add(Me.ddlCashAccount)
        Me.gbPaymentRouting.Controls.Add(Me.lblCashTransfer)
        Me.gbPaymentRouting.Controls.Add(Me.ddlOtherAccount)
        Me.gbPaymentRouting.Controls.Add(Me.lblChequeTransfer)
        Me.gbPaymentRouting.Controls.Add(Me.ddlCardAccount)
        Me.gbPaymentRouting.Controls.Add(Me.lblCardTransfer)
        Me.gbPaymentRouting.Controls.Add(Me.ddlChequeAccount)
        Me.gbPaymentRouting.Controls.Add(Me.lblOtherTransfer)
        Me.gbPaymentRouting.Controls.Add(Me.Label14)
        Me.gbPaymentRouting.Controls.Add(Me.Label7)
        Me.gbPaymentRouting.Controls.Add(Me.Label10)
        Me.gbPaymentRouting.Controls.Add(Me.Label12)
        Me.gbPaymentRouting.Location = New System.Drawing.Point(64, 208)
        Me.gbPaymentRouting.Name = "gbPaymentRouting"
        Me.gbPaymentRouting.Size = New System.Drawing.Size(452, 145)
        Me.gbPaymentRouting.TabIndex = 2
        Me.gbPaymentRouting.TabStop = False
        Me.gbPaymentRouting.Text = "Payment Routing"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(100, 149)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label15.Size = New System.Drawing.Size(131, 13)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Computer Name"
        '
        'txtComputerName
        '
        Me.txtComputerName.Location = New System.Drawing.Point(239, 146)
        Me.txtComputerName.Name = "txtComputerName"
        Me.txtComputerName.Size = New System.Drawing.Size(187, 20)
        Me.txtComputerName.TabIndex = 0
        '
        'cbIsTill
        '
        Me.cbIsTill.AutoSize = True
        Me.cbIsTill.Location = New System.Drawing.Point(64, 376)
        Me.cbIsTill.Name = "cbIsTill"
        Me.cbIsTill.Size = New System.Drawing.Size(146, 17)
        Me.cbIsTill.TabIndex = 3
        Me.cbIsTill.Text = "Use this computer as a till"
        Me.cbIsTill.UseVisualStyleBackColor = True
        '
        'pnTillStuff
        '
        Me.pnTillStuff.Controls.Add(Me.lblTillAccount)
        Me.pnTillStuff.Controls.Add(Me.Label3)
        Me.pnTillStuff.Controls.Add(Me.lblTillAccountSuffix)
        Me.pnTillStuff.Controls.Add(Me.Label6)
        Me.pnTillStuff.Controls.Add(Me.ddlFloatAccount)
        Me.pnTillStuff.Controls.Add(Me.ddlTillAccount)
        Me.pnTillStuff.Location = New System.Drawing.Point(12, 399)
        Me.pnTillStuff.Name = "pnTillStuff"
        Me.pnTillStuff.Size = New System.Drawing.Size(542, 60)
        Me.pnTillStuff.TabIndex = 4
        Me.pnTillStuff.Visible = False
        '
        'lblTillAccountSuffix
        '
        Me.lblTillAccountSuffix.AutoSize = True
        Me.lblTillAccountSuffix.Location = New System.Drawing.Point(425, 8)
        Me.lblTillAccountSuffix.Name = "lblTillAccountSuffix"
        Me.lblTillAccountSuffix.Size = New System.Drawing.Size(46, 13)
        Me.lblTillAccountSuffix.TabIndex = 3
        Me.lblTillAccountSuffix.Text = "account"
        '
        'ddlTillAccount
        '
        Me.ddlTillAccount.FormattingEnabled = True
        Me.ddlTillAccount.Location = New System.Drawing.Point(227, 5)
        Me.ddlTillAccount.Name = "ddlTillAccount"
        Me.ddlTillAccount.Size = New System.Drawing.Size(187, 21)
        Me.ddlTillAccount.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pnAddComputer)
        Me.Panel1.Controls.Add(Me.pnAddTill)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(573, 130)
        Me.Panel1.TabIndex = 3
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://www.pelviria.example/Help/options_finance_payment_routing"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(549, 137)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 7
        Me.PelviriaHelpButton1.TabStop = False
        '
        'frmEditComputer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 513)
        Me.Controls.Add(Me.PelviriaHelpButton1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cbIsTill)
        Me.Controls.Add(Me.gbPaymentRouting)
        Me.Controls.Add(Me.txtComputerName)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnTillStuff)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditComputer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configure Payment Routing"
        Me.pnAddTill.ResumeLayout(False)
        Me.pnAddTill.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnAddComputer.ResumeLayout(False)
        Me.pnAddComputer.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPaymentRouting.ResumeLayout(False)
        Me.gbPaymentRouting.PerformLayout()
        Me.pnTillStuff.ResumeLayout(False)
        Me.pnTillStuff.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents pnAddTill As System.Windows.Forms.Panel
    Friend WithEvents lblTillAccount As System.Windows.Forms.Label
    Friend WithEvents lblCashTransfer As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ddlCashAccount As System.Windows.Forms.ComboBox
    Friend WithEvents ddlFloatAccount As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblTillHeading As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblChequeTransfer As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ddlChequeAccount As System.Windows.Forms.ComboBox
    Friend WithEvents lblCardTransfer As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ddlCardAccount As System.Windows.Forms.ComboBox
    Friend WithEvents lblOtherTransfer As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ddlOtherAccount As System.Windows.Forms.ComboBox
    Friend WithEvents gbPaymentRouting As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtComputerName As System.Windows.Forms.TextBox
    Friend WithEvents pnAddComputer As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblComputerHeading As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cbIsTill As System.Windows.Forms.CheckBox
    Friend WithEvents pnTillStuff As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ddlTillAccount As System.Windows.Forms.ComboBox
    Friend WithEvents lblTillAccountSuffix As System.Windows.Forms.Label
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
End Class
