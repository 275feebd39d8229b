<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPayment
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPayment))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCash = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblTotalToPay = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblChange = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblLeftToPay = New System.Windows.Forms.Label()
        Me.lblToPayBackground = New System.Windows.Forms.Label()
        Me.gbPayment = New System.Windows.Forms.GroupBox()
        Me.btnLoyaltyPoints = New System.Windows.Forms.Button()
        Me.cbUpFrontPayment = New System.Windows.Forms.CheckBox()
        Me.imgLoyaltyPointsWarning = New System.Windows.Forms.PictureBox()
        Me.btnAccountPayment = New System.Windows.Forms.Button()
        Me.lblLoyaltyPoints = New System.Windows.Forms.Label()
        Me.btnOtherPayment = New System.Windows.Forms.Button()
        Me.txtLoyaltyPoints = New System.Windows.Forms.TextBox()
        Me.btnChequePayment = New System.Windows.Forms.Button()
        Me.btnCashPayment = New System.Windows.Forms.Button()
        Me.btnCardPayment = New System.Windows.Forms.Button()
        Me.imgQuestionUpfront = New System.Windows.Forms.PictureBox()
        Me.imgAccountWarning = New System.Windows.Forms.PictureBox()
        Me.imgOtherWarning = New System.Windows.Forms.PictureBox()
        Me.imgChequeWarning = New System.Windows.Forms.PictureBox()
        Me.imgCardWarning = New System.Windows.Forms.PictureBox()
        Me.imgCashWarning = New System.Windows.Forms.PictureBox()
        Me.lblOnAccount = New System.Windows.Forms.Label()
        Me.lblOther = New System.Windows.Forms.Label()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me.txtOther = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCheque = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCard = New System.Windows.Forms.TextBox()
        Me.gbBalances = New System.Windows.Forms.GroupBox()
        Me.lblLoyaltyPointsValue = New System.Windows.Forms.Label()
        Me.lblLoyaltyPointsBalance = New System.Windows.Forms.Label()
        Me.lblAvailableBalanceTitle = New System.Windows.Forms.Label()
        Me.lblCustomerCreditLimitTitle = New System.Windows.Forms.Label()
        Me.lblAvailableBalance = New System.Windows.Forms.Label()
        Me.lblCustomerCreditLimit = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timUpFrontHelp = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.gbPayment.SuspendLayout()
        CType(Me.imgLoyaltyPointsWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgQuestionUpfront, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgAccountWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgOtherWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgChequeWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCardWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCashWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBalances.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(45, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Cash"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCash
        '
        Me.txtCash.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCash.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCash.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCash.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtCash.Location = New System.Drawing.Point(215, 18)
        Me.txtCash.Name = "txtCash"
        Me.txtCash.Size = New System.Drawing.Size(168, 35)
        Me.txtCash.TabIndex = 6
        Me.txtCash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancel.Location = New System.Drawing.Point(585, 45)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 64)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Esc"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOk.Location = New System.Drawing.Point(489, 45)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 64)
        Me.btnOk.TabIndex = 9
        Me.btnOk.TabStop = False
        Me.btnOk.Text = "Enter"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.ForeColor = System.Drawing.Color.Lime
        Me.Label5.Location = New System.Drawing.Point(265, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "To Pay"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblTotalToPay
        '
        Me.lblTotalToPay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalToPay.BackColor = System.Drawing.Color.Black
        Me.lblTotalToPay.Font = New System.Drawing.Font("Courier New", 34.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalToPay.ForeColor = System.Drawing.Color.Lime
        Me.lblTotalToPay.Location = New System.Drawing.Point(10, 19)
        Me.lblTotalToPay.Name = "lblTotalToPay"
        Me.lblTotalToPay.Size = New System.Drawing.Size(333, 62)
        Me.lblTotalToPay.TabIndex = 13
        Me.lblTotalToPay.Text = "£0.00"
        Me.lblTotalToPay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BackColor = System.Drawing.Color.Black
        Me.Label6.ForeColor = System.Drawing.Color.Lime
        Me.Label6.Location = New System.Drawing.Point(585, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Change"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblChange
        '
        Me.lblChange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChange.BackColor = System.Drawing.Color.Black
        Me.lblChange.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblChange.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChange.ForeColor = System.Drawing.Color.Lime
        Me.lblChange.Location = New System.Drawing.Point(353, 16)
        Me.lblChange.Name = "lblChange"
        Me.lblChange.Size = New System.Drawing.Size(312, 88)
        Me.lblChange.TabIndex = 15
        Me.lblChange.Text = "£0.00"
        Me.lblChange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblLeftToPay)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblTotalToPay)
        Me.GroupBox1.Controls.Add(Me.lblChange)
        Me.GroupBox1.Controls.Add(Me.lblToPayBackground)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(673, 112)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        '
        'lblLeftToPay
        '
        Me.lblLeftToPay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLeftToPay.BackColor = System.Drawing.Color.Black
        Me.lblLeftToPay.Font = New System.Drawing.Font("Courier New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeftToPay.ForeColor = System.Drawing.Color.Lime
        Me.lblLeftToPay.Location = New System.Drawing.Point(9, 71)
        Me.lblLeftToPay.Name = "lblLeftToPay"
        Me.lblLeftToPay.Size = New System.Drawing.Size(333, 26)
        Me.lblLeftToPay.TabIndex = 17
        Me.lblLeftToPay.Text = "£0.00"
        Me.lblLeftToPay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblToPayBackground
        '
        Me.lblToPayBackground.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblToPayBackground.BackColor = System.Drawing.Color.Black
        Me.lblToPayBackground.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblToPayBackground.Font = New System.Drawing.Font("Courier New", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPayBackground.ForeColor = System.Drawing.Color.Black
        Me.lblToPayBackground.Location = New System.Drawing.Point(8, 16)
        Me.lblToPayBackground.Name = "lblToPayBackground"
        Me.lblToPayBackground.Size = New System.Drawing.Size(337, 88)
        Me.lblToPayBackground.TabIndex = 18
        Me.lblToPayBackground.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbPayment
        '
        Me.gbPayment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPayment.Controls.Add(Me.btnLoyaltyPoints)
        Me.gbPayment.Controls.Add(Me.cbUpFrontPayment)
        Me.gbPayment.Controls.Add(Me.imgLoyaltyPointsWarning)
        Me.gbPayment.Controls.Add(Me.btnAccountPayment)
        Me.gbPayment.Controls.Add(Me.lblLoyaltyPoints)
        Me.gbPayment.Controls.Add(Me.btnOtherPayment)
        Me.gbPayment.Controls.Add(Me.txtLoyaltyPoints)
        Me.gbPayment.Controls.Add(Me.btnChequePayment)
        Me.gbPayment.Controls.Add(Me.btnCashPayment)
        Me.gbPayment.Controls.Add(Me.btnCardPayment)
        Me.gbPayment.Controls.Add(Me.imgQuestionUpfront)
        Me.gbPayment.Controls.Add(Me.imgAccountWarning)
        Me.gbPayment.Controls.Add(Me.imgOtherWarning)
        Me.gbPayment.Controls.Add(Me.imgChequeWarning)
        Me.gbPayment.Controls.Add(Me.imgCardWarning)
        Me.gbPayment.Controls.Add(Me.imgCashWarning)
        Me.gbPayment.Controls.Add(Me.lblOnAccount)
        Me.gbPayment.Controls.Add(Me.lblOther)
        Me.gbPayment.Controls.Add(Me.txtAccount)
        Me.gbPayment.Controls.Add(Me.txtOther)
        Me.gbPayment.Controls.Add(Me.Label7)
        Me.gbPayment.Controls.Add(Me.txtCheque)
        Me.gbPayment.Controls.Add(Me.Label4)
        Me.gbPayment.Controls.Add(Me.txtCard)
        Me.gbPayment.Controls.Add(Me.Label1)
        Me.gbPayment.Controls.Add(Me.txtCash)
        Me.gbPayment.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbPayment.Location = New System.Drawing.Point(106, 132)
        Me.gbPayment.Name = "gbPayment"
        Me.gbPayment.Size = New System.Drawing.Size(478, 342)
        Me.gbPayment.TabIndex = 18
        Me.gbPayment.TabStop = False
        '
        'btnLoyaltyPoints
        '
        Me.btnLoyaltyPoints.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoyaltyPoints.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoyaltyPoints.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnLoyaltyPoints.Image = CType(resources.GetObject("btnLoyaltyPoints.Image"), System.Drawing.Image)
        Me.btnLoyaltyPoints.Location = New System.Drawing.Point(389, 254)
        Me.btnLoyaltyPoints.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLoyaltyPoints.Name = "btnLoyaltyPoints"
        Me.btnLoyaltyPoints.Size = New System.Drawing.Size(81, 41)
        Me.btnLoyaltyPoints.TabIndex = 20
        Me.btnLoyaltyPoints.TabStop = False
        Me.btnLoyaltyPoints.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnLoyaltyPoints, "Click to put total to pay on account and total the sale.")
        Me.btnLoyaltyPoints.UseVisualStyleBackColor = False
        '
        'cbUpFrontPayment
        '
        Me.cbUpFrontPayment.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbUpFrontPayment.AutoSize = True
        Me.cbUpFrontPayment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbUpFrontPayment.Location = New System.Drawing.Point(25, 312)
        Me.cbUpFrontPayment.Name = "cbUpFrontPayment"
        Me.cbUpFrontPayment.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbUpFrontPayment.Size = New System.Drawing.Size(333, 17)
        Me.cbUpFrontPayment.TabIndex = 20
        Me.cbUpFrontPayment.Text = "Tick if this is an up-front payment, and leave the order in progress"
        Me.ToolTip1.SetToolTip(Me.cbUpFrontPayment, resources.GetString("cbUpFrontPayment.ToolTip"))
        Me.cbUpFrontPayment.UseVisualStyleBackColor = True
        '
        'imgLoyaltyPointsWarning
        '
        Me.imgLoyaltyPointsWarning.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgLoyaltyPointsWarning.Image = CType(resources.GetObject("imgLoyaltyPointsWarning.Image"), System.Drawing.Image)
        Me.imgLoyaltyPointsWarning.Location = New System.Drawing.Point(12, 257)
        Me.imgLoyaltyPointsWarning.Name = "imgLoyaltyPointsWarning"
        Me.imgLoyaltyPointsWarning.Size = New System.Drawing.Size(32, 32)
        Me.imgLoyaltyPointsWarning.TabIndex = 23
        Me.imgLoyaltyPointsWarning.TabStop = False
        Me.imgLoyaltyPointsWarning.Visible = False
        '
        'btnAccountPayment
        '
        Me.btnAccountPayment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAccountPayment.BackColor = System.Drawing.SystemColors.Control
        Me.btnAccountPayment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnAccountPayment.Image = CType(resources.GetObject("btnAccountPayment.Image"), System.Drawing.Image)
        Me.btnAccountPayment.Location = New System.Drawing.Point(389, 209)
        Me.btnAccountPayment.Margin = New System.Windows.Forms.Padding(0)
        Me.btnAccountPayment.Name = "btnAccountPayment"
        Me.btnAccountPayment.Size = New System.Drawing.Size(81, 37)
        Me.btnAccountPayment.TabIndex = 9
        Me.btnAccountPayment.TabStop = False
        Me.btnAccountPayment.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnAccountPayment, "Click to put total to pay on account and total the sale.")
        Me.btnAccountPayment.UseVisualStyleBackColor = False
        '
        'lblLoyaltyPoints
        '
        Me.lblLoyaltyPoints.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLoyaltyPoints.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoyaltyPoints.Location = New System.Drawing.Point(45, 260)
        Me.lblLoyaltyPoints.Name = "lblLoyaltyPoints"
        Me.lblLoyaltyPoints.Size = New System.Drawing.Size(169, 28)
        Me.lblLoyaltyPoints.TabIndex = 21
        Me.lblLoyaltyPoints.Text = "Loyalty Points"
        Me.lblLoyaltyPoints.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOtherPayment
        '
        Me.btnOtherPayment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOtherPayment.BackColor = System.Drawing.SystemColors.Control
        Me.btnOtherPayment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOtherPayment.Image = CType(resources.GetObject("btnOtherPayment.Image"), System.Drawing.Image)
        Me.btnOtherPayment.Location = New System.Drawing.Point(389, 159)
        Me.btnOtherPayment.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOtherPayment.Name = "btnOtherPayment"
        Me.btnOtherPayment.Size = New System.Drawing.Size(81, 41)
        Me.btnOtherPayment.TabIndex = 9
        Me.btnOtherPayment.TabStop = False
        Me.btnOtherPayment.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnOtherPayment, "Click to take entire exact total to pay by 'other' payment method and total the sale.")
        Me.btnOtherPayment.UseVisualStyleBackColor = False
        '
        'txtLoyaltyPoints
        '
        Me.txtLoyaltyPoints.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLoyaltyPoints.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtLoyaltyPoints.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoyaltyPoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoyaltyPoints.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtLoyaltyPoints.Location = New System.Drawing.Point(215, 257)
        Me.txtLoyaltyPoints.Name = "txtLoyaltyPoints"
        Me.txtLoyaltyPoints.Size = New System.Drawing.Size(168, 35)
        Me.txtLoyaltyPoints.TabIndex = 22
        Me.txtLoyaltyPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnChequePayment
        '
        Me.btnChequePayment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChequePayment.BackColor = System.Drawing.SystemColors.Control
        Me.btnChequePayment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnChequePayment.Image = CType(resources.GetObject("btnChequePayment.Image"), System.Drawing.Image)
        Me.btnChequePayment.Location = New System.Drawing.Point(389, 112)
        Me.btnChequePayment.Margin = New System.Windows.Forms.Padding(0)
        Me.btnChequePayment.Name = "btnChequePayment"
        Me.btnChequePayment.Size = New System.Drawing.Size(81, 40)
        Me.btnChequePayment.TabIndex = 9
        Me.btnChequePayment.TabStop = False
        Me.btnChequePayment.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnChequePayment, "Click to take exact total to pay by cheque and total the sale.")
        Me.btnChequePayment.UseVisualStyleBackColor = False
        '
        'btnCashPayment
        '
        Me.btnCashPayment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCashPayment.BackColor = System.Drawing.SystemColors.Control
        Me.btnCashPayment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCashPayment.Image = CType(resources.GetObject("btnCashPayment.Image"), System.Drawing.Image)
        Me.btnCashPayment.Location = New System.Drawing.Point(389, 15)
        Me.btnCashPayment.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCashPayment.Name = "btnCashPayment"
        Me.btnCashPayment.Size = New System.Drawing.Size(81, 41)
        Me.btnCashPayment.TabIndex = 9
        Me.btnCashPayment.TabStop = False
        Me.btnCashPayment.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnCashPayment, "Click to take exact total to pay by cash and total the sale.")
        Me.btnCashPayment.UseVisualStyleBackColor = False
        '
        'btnCardPayment
        '
        Me.btnCardPayment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCardPayment.BackColor = System.Drawing.SystemColors.Control
        Me.btnCardPayment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCardPayment.Image = CType(resources.GetObject("btnCardPayment.Image"), System.Drawing.Image)
        Me.btnCardPayment.Location = New System.Drawing.Point(389, 63)
        Me.btnCardPayment.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCardPayment.Name = "btnCardPayment"
        Me.btnCardPayment.Size = New System.Drawing.Size(81, 41)
        Me.btnCardPayment.TabIndex = 9
        Me.btnCardPayment.TabStop = False
        Me.btnCardPayment.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnCardPayment, "Click to take exact total to pay by card and total the sale.")
        Me.btnCardPayment.UseVisualStyleBackColor = False
        '
        'imgQuestionUpfront
        '
        Me.imgQuestionUpfront.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgQuestionUpfront.Image = CType(resources.GetObject("imgQuestionUpfront.Image"), System.Drawing.Image)
        Me.imgQuestionUpfront.Location = New System.Drawing.Point(389, 304)
        Me.imgQuestionUpfront.Name = "imgQuestionUpfront"
        Me.imgQuestionUpfront.Size = New System.Drawing.Size(32, 32)
        Me.imgQuestionUpfront.TabIndex = 18
        Me.imgQuestionUpfront.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgQuestionUpfront, resources.GetString("imgQuestionUpfront.ToolTip"))
        Me.imgQuestionUpfront.Visible = False
        '
        'imgAccountWarning
        '
        Me.imgAccountWarning.Image = CType(resources.GetObject("imgAccountWarning.Image"), System.Drawing.Image)
        Me.imgAccountWarning.Location = New System.Drawing.Point(12, 210)
        Me.imgAccountWarning.Name = "imgAccountWarning"
        Me.imgAccountWarning.Size = New System.Drawing.Size(32, 32)
        Me.imgAccountWarning.TabIndex = 18
        Me.imgAccountWarning.TabStop = False
        Me.imgAccountWarning.Visible = False
        '
        'imgOtherWarning
        '
        Me.imgOtherWarning.Image = CType(resources.GetObject("imgOtherWarning.Image"), System.Drawing.Image)
        Me.imgOtherWarning.Location = New System.Drawing.Point(12, 162)
        Me.imgOtherWarning.Name = "imgOtherWarning"
        Me.imgOtherWarning.Size = New System.Drawing.Size(32, 32)
        Me.imgOtherWarning.TabIndex = 18
        Me.imgOtherWarning.TabStop = False
        Me.imgOtherWarning.Visible = False
        '
        'imgChequeWarning
        '
        Me.imgChequeWarning.Image = CType(resources.GetObject("imgChequeWarning.Image"), System.Drawing.Image)
        Me.imgChequeWarning.Location = New System.Drawing.Point(12, 114)
        Me.imgChequeWarning.Name = "imgChequeWarning"
        Me.imgChequeWarning.Size = New System.Drawing.Size(32, 32)
        Me.imgChequeWarning.TabIndex = 19
        Me.imgChequeWarning.TabStop = False
        Me.imgChequeWarning.Visible = False
        '
        'imgCardWarning
        '
        Me.imgCardWarning.Image = CType(resources.GetObject("imgCardWarning.Image"), System.Drawing.Image)
        Me.imgCardWarning.Location = New System.Drawing.Point(12, 66)
        Me.imgCardWarning.Name = "imgCardWarning"
        Me.imgCardWarning.Size = New System.Drawing.Size(32, 32)
        Me.imgCardWarning.TabIndex = 16
        Me.imgCardWarning.TabStop = False
        Me.imgCardWarning.Visible = False
        '
        'imgCashWarning
        '
        Me.imgCashWarning.Image = CType(resources.GetObject("imgCashWarning.Image"), System.Drawing.Image)
        Me.imgCashWarning.Location = New System.Drawing.Point(12, 18)
        Me.imgCashWarning.Name = "imgCashWarning"
        Me.imgCashWarning.Size = New System.Drawing.Size(32, 32)
        Me.imgCashWarning.TabIndex = 17
        Me.imgCashWarning.TabStop = False
        Me.imgCashWarning.Visible = False
        '
        'lblOnAccount
        '
        Me.lblOnAccount.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnAccount.Location = New System.Drawing.Point(45, 218)
        Me.lblOnAccount.Name = "lblOnAccount"
        Me.lblOnAccount.Size = New System.Drawing.Size(139, 23)
        Me.lblOnAccount.TabIndex = 12
        Me.lblOnAccount.Text = "On Account"
        Me.lblOnAccount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOther
        '
        Me.lblOther.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOther.Location = New System.Drawing.Point(45, 170)
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Size = New System.Drawing.Size(100, 23)
        Me.lblOther.TabIndex = 12
        Me.lblOther.Text = "Other"
        Me.lblOther.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAccount
        '
        Me.txtAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccount.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtAccount.Location = New System.Drawing.Point(215, 210)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.Size = New System.Drawing.Size(168, 35)
        Me.txtAccount.TabIndex = 14
        Me.txtAccount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOther
        '
        Me.txtOther.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOther.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtOther.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOther.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtOther.Location = New System.Drawing.Point(215, 162)
        Me.txtOther.Name = "txtOther"
        Me.txtOther.Size = New System.Drawing.Size(168, 35)
        Me.txtOther.TabIndex = 13
        Me.txtOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(45, 122)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 23)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Cheque"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCheque
        '
        Me.txtCheque.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCheque.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCheque.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCheque.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtCheque.Location = New System.Drawing.Point(215, 114)
        Me.txtCheque.Name = "txtCheque"
        Me.txtCheque.Size = New System.Drawing.Size(168, 35)
        Me.txtCheque.TabIndex = 10
        Me.txtCheque.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(45, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Card"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCard
        '
        Me.txtCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCard.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCard.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtCard.Location = New System.Drawing.Point(215, 66)
        Me.txtCard.Name = "txtCard"
        Me.txtCard.Size = New System.Drawing.Size(168, 35)
        Me.txtCard.TabIndex = 8
        Me.txtCard.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'gbBalances
        '
        Me.gbBalances.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbBalances.Controls.Add(Me.lblLoyaltyPointsValue)
        Me.gbBalances.Controls.Add(Me.lblLoyaltyPointsBalance)
        Me.gbBalances.Controls.Add(Me.btnCancel)
        Me.gbBalances.Controls.Add(Me.btnOk)
        Me.gbBalances.Controls.Add(Me.lblAvailableBalanceTitle)
        Me.gbBalances.Controls.Add(Me.lblCustomerCreditLimitTitle)
        Me.gbBalances.Controls.Add(Me.lblAvailableBalance)
        Me.gbBalances.Controls.Add(Me.lblCustomerCreditLimit)
        Me.gbBalances.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbBalances.Location = New System.Drawing.Point(8, 484)
        Me.gbBalances.Name = "gbBalances"
        Me.gbBalances.Size = New System.Drawing.Size(673, 117)
        Me.gbBalances.TabIndex = 19
        Me.gbBalances.TabStop = False
        '
        'lblLoyaltyPointsValue
        '
        Me.lblLoyaltyPointsValue.Enabled = False
        Me.lblLoyaltyPointsValue.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoyaltyPointsValue.Location = New System.Drawing.Point(286, 83)
        Me.lblLoyaltyPointsValue.Name = "lblLoyaltyPointsValue"
        Me.lblLoyaltyPointsValue.Size = New System.Drawing.Size(134, 23)
        Me.lblLoyaltyPointsValue.TabIndex = 12
        Me.lblLoyaltyPointsValue.Text = "0.00"
        Me.lblLoyaltyPointsValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLoyaltyPointsBalance
        '
        Me.lblLoyaltyPointsBalance.Enabled = False
        Me.lblLoyaltyPointsBalance.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoyaltyPointsBalance.Location = New System.Drawing.Point(14, 78)
        Me.lblLoyaltyPointsBalance.Name = "lblLoyaltyPointsBalance"
        Me.lblLoyaltyPointsBalance.Size = New System.Drawing.Size(261, 32)
        Me.lblLoyaltyPointsBalance.TabIndex = 11
        Me.lblLoyaltyPointsBalance.Text = "Loyalty Points Balance"
        Me.lblLoyaltyPointsBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAvailableBalanceTitle
        '
        Me.lblAvailableBalanceTitle.Enabled = False
        Me.lblAvailableBalanceTitle.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailableBalanceTitle.Location = New System.Drawing.Point(14, 50)
        Me.lblAvailableBalanceTitle.Name = "lblAvailableBalanceTitle"
        Me.lblAvailableBalanceTitle.Size = New System.Drawing.Size(261, 23)
        Me.lblAvailableBalanceTitle.TabIndex = 0
        Me.lblAvailableBalanceTitle.Text = "Available Balance"
        Me.lblAvailableBalanceTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCustomerCreditLimitTitle
        '
        Me.lblCustomerCreditLimitTitle.Enabled = False
        Me.lblCustomerCreditLimitTitle.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerCreditLimitTitle.Location = New System.Drawing.Point(14, 16)
        Me.lblCustomerCreditLimitTitle.Name = "lblCustomerCreditLimitTitle"
        Me.lblCustomerCreditLimitTitle.Size = New System.Drawing.Size(261, 23)
        Me.lblCustomerCreditLimitTitle.TabIndex = 0
        Me.lblCustomerCreditLimitTitle.Text = "Customer Credit Limit"
        Me.lblCustomerCreditLimitTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAvailableBalance
        '
        Me.lblAvailableBalance.Enabled = False
        Me.lblAvailableBalance.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailableBalance.Location = New System.Drawing.Point(286, 50)
        Me.lblAvailableBalance.Name = "lblAvailableBalance"
        Me.lblAvailableBalance.Size = New System.Drawing.Size(134, 23)
        Me.lblAvailableBalance.TabIndex = 0
        Me.lblAvailableBalance.Text = "0.00"
        Me.lblAvailableBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCustomerCreditLimit
        '
        Me.lblCustomerCreditLimit.Enabled = False
        Me.lblCustomerCreditLimit.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerCreditLimit.Location = New System.Drawing.Point(286, 16)
        Me.lblCustomerCreditLimit.Name = "lblCustomerCreditLimit"
        Me.lblCustomerCreditLimit.Size = New System.Drawing.Size(134, 23)
        Me.lblCustomerCreditLimit.TabIndex = 0
        Me.lblCustomerCreditLimit.Text = "0.00"
        Me.lblCustomerCreditLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'timUpFrontHelp
        '
        Me.timUpFrontHelp.Interval = 350
        '
        'frmPayment
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(689, 613)
        Me.Controls.Add(Me.gbBalances)
        Me.Controls.Add(Me.gbPayment)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPayment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payment"
        Me.GroupBox1.ResumeLayout(False)
        Me.gbPayment.ResumeLayout(False)
        Me.gbPayment.PerformLayout()
        CType(Me.imgLoyaltyPointsWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgQuestionUpfront, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgAccountWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgOtherWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgChequeWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCardWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCashWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBalances.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents lblTotalToPay As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblChange As Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents gbPayment As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents gbBalances As GroupBox
    Friend WithEvents txtCash As TextBox
    Friend WithEvents txtCheque As TextBox
    Friend WithEvents txtCard As TextBox
    Friend WithEvents lblOther As System.Windows.Forms.Label
    Friend WithEvents txtOther As System.Windows.Forms.TextBox
    Friend WithEvents lblLeftToPay As System.Windows.Forms.Label
    Friend WithEvents lblToPayBackground As System.Windows.Forms.Label
    Friend WithEvents imgOtherWarning As System.Windows.Forms.PictureBox
    Friend WithEvents imgChequeWarning As System.Windows.Forms.PictureBox
    Friend WithEvents imgCardWarning As System.Windows.Forms.PictureBox
    Friend WithEvents imgCashWarning As System.Windows.Forms.PictureBox
    Friend WithEvents lblCustomerCreditLimitTitle As System.Windows.Forms.Label
    Friend WithEvents lblAvailableBalanceTitle As System.Windows.Forms.Label
    Friend WithEvents lblAvailableBalance As System.Windows.Forms.Label
    Friend WithEvents lblCustomerCreditLimit As System.Windows.Forms.Label
    Friend WithEvents imgAccountWarning As System.Windows.Forms.PictureBox
    Friend WithEvents lblOnAccount As System.Windows.Forms.Label
    Friend WithEvents txtAccount As System.Windows.Forms.TextBox
    Friend WithEvents cbUpFrontPayment As System.Windows.Forms.CheckBox
    Friend WithEvents imgQuestionUpfront As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents timUpFrontHelp As System.Windows.Forms.Timer
    Friend WithEvents btnCardPayment As Button
    Friend WithEvents btnCashPayment As Button
    Friend WithEvents btnAccountPayment As Button
    Friend WithEvents btnOtherPayment As Button
    Friend WithEvents btnChequePayment As Button
    Friend WithEvents btnLoyaltyPoints As Button
    Friend WithEvents imgLoyaltyPointsWarning As PictureBox
    Friend WithEvents lblLoyaltyPoints As Label
    Friend WithEvents txtLoyaltyPoints As TextBox
    Friend WithEvents lblLoyaltyPointsValue As Label
    Friend WithEvents lblLoyaltyPointsBalance As Label
End Class
