<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMakePaymentForPurchase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMakePaymentForPurchase))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.grpPayTypes = New System.Windows.Forms.GroupBox()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.dtDatePaid = New System.Windows.Forms.DateTimePicker()
        Me.txtReference = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ddlPaymentMethod = New System.Windows.Forms.ComboBox()
        Me.ddlPaymentAccount = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCash = New System.Windows.Forms.Label()
        Me.txtAmountPaid = New System.Windows.Forms.TextBox()
        Me.lblTotalAmount = New System.Windows.Forms.Label()
        Me.lblDepositPaidAmount = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.lblBalance = New System.Windows.Forms.Label()
        Me.lblBalanceAmount = New System.Windows.Forms.Label()
        Me.lblDepositPaid = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnQuickPayment = New System.Windows.Forms.Panel()
        Me.hlSwitchToAdvanced = New System.Windows.Forms.LinkLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.imgOtherWarning = New System.Windows.Forms.PictureBox()
        Me.imgChequeWarning = New System.Windows.Forms.PictureBox()
        Me.imgCardWarning = New System.Windows.Forms.PictureBox()
        Me.imgCashWarning = New System.Windows.Forms.PictureBox()
        Me.lblOther = New System.Windows.Forms.Label()
        Me.txtOther = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblCard = New System.Windows.Forms.Label()
        Me.txtCheque = New System.Windows.Forms.TextBox()
        Me.lblCheque = New System.Windows.Forms.Label()
        Me.txtCard = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtCash = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnAdvancedPayment = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.grpPayTypes.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnQuickPayment.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.imgOtherWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgChequeWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCardWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCashWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnAdvancedPayment.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(347, 69)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 27
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(266, 69)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 26
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpPayTypes
        '
        Me.grpPayTypes.Controls.Add(Me.txtComments)
        Me.grpPayTypes.Controls.Add(Me.dtDatePaid)
        Me.grpPayTypes.Controls.Add(Me.txtReference)
        Me.grpPayTypes.Controls.Add(Me.Label5)
        Me.grpPayTypes.Controls.Add(Me.Label3)
        Me.grpPayTypes.Controls.Add(Me.Label2)
        Me.grpPayTypes.Controls.Add(Me.Label1)
        Me.grpPayTypes.Controls.Add(Me.ddlPaymentMethod)
        Me.grpPayTypes.Controls.Add(Me.ddlPaymentAccount)
        Me.grpPayTypes.Controls.Add(Me.Label4)
        Me.grpPayTypes.Controls.Add(Me.lblCash)
        Me.grpPayTypes.Controls.Add(Me.txtAmountPaid)
        Me.grpPayTypes.Location = New System.Drawing.Point(34, 113)
        Me.grpPayTypes.Name = "grpPayTypes"
        Me.grpPayTypes.Size = New System.Drawing.Size(357, 252)
        Me.grpPayTypes.TabIndex = 25
        Me.grpPayTypes.TabStop = False
        Me.grpPayTypes.Text = "Enter Payment Details"
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(32, 186)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(299, 50)
        Me.txtComments.TabIndex = 5
        '
        'dtDatePaid
        '
        Me.dtDatePaid.Location = New System.Drawing.Point(135, 24)
        Me.dtDatePaid.Name = "dtDatePaid"
        Me.dtDatePaid.Size = New System.Drawing.Size(196, 20)
        Me.dtDatePaid.TabIndex = 0
        '
        'txtReference
        '
        Me.txtReference.Location = New System.Drawing.Point(135, 140)
        Me.txtReference.Name = "txtReference"
        Me.txtReference.Size = New System.Drawing.Size(196, 20)
        Me.txtReference.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 171)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Comments"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 143)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Cheque No / Ref."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Payment Method"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(29, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Paid From Account"
        '
        'ddlPaymentMethod
        '
        Me.ddlPaymentMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentMethod.FormattingEnabled = True
        Me.ddlPaymentMethod.Location = New System.Drawing.Point(135, 107)
        Me.ddlPaymentMethod.Name = "ddlPaymentMethod"
        Me.ddlPaymentMethod.Size = New System.Drawing.Size(196, 21)
        Me.ddlPaymentMethod.TabIndex = 3
        '
        'ddlPaymentAccount
        '
        Me.ddlPaymentAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentAccount.FormattingEnabled = True
        Me.ddlPaymentAccount.Location = New System.Drawing.Point(135, 80)
        Me.ddlPaymentAccount.Name = "ddlPaymentAccount"
        Me.ddlPaymentAccount.Size = New System.Drawing.Size(196, 21)
        Me.ddlPaymentAccount.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(29, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Date Paid"
        '
        'lblCash
        '
        Me.lblCash.AutoSize = True
        Me.lblCash.Location = New System.Drawing.Point(29, 57)
        Me.lblCash.Name = "lblCash"
        Me.lblCash.Size = New System.Drawing.Size(67, 13)
        Me.lblCash.TabIndex = 2
        Me.lblCash.Text = "Amount Paid"
        '
        'txtAmountPaid
        '
        Me.txtAmountPaid.BackColor = System.Drawing.SystemColors.Window
        Me.txtAmountPaid.Location = New System.Drawing.Point(135, 54)
        Me.txtAmountPaid.Name = "txtAmountPaid"
        Me.txtAmountPaid.Size = New System.Drawing.Size(196, 20)
        Me.txtAmountPaid.TabIndex = 1
        Me.txtAmountPaid.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalAmount
        '
        Me.lblTotalAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalAmount.ForeColor = System.Drawing.Color.Green
        Me.lblTotalAmount.Location = New System.Drawing.Point(357, 4)
        Me.lblTotalAmount.Name = "lblTotalAmount"
        Me.lblTotalAmount.Size = New System.Drawing.Size(60, 13)
        Me.lblTotalAmount.TabIndex = 21
        Me.lblTotalAmount.Text = "0.00"
        Me.lblTotalAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDepositPaidAmount
        '
        Me.lblDepositPaidAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDepositPaidAmount.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.lblDepositPaidAmount.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDepositPaidAmount.Location = New System.Drawing.Point(360, 23)
        Me.lblDepositPaidAmount.Name = "lblDepositPaidAmount"
        Me.lblDepositPaidAmount.Size = New System.Drawing.Size(57, 13)
        Me.lblDepositPaidAmount.TabIndex = 18
        Me.lblDepositPaidAmount.Text = "0.00"
        Me.lblDepositPaidAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.Location = New System.Drawing.Point(243, 4)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(114, 13)
        Me.lblTotal.TabIndex = 20
        Me.lblTotal.Text = "Purchase Total"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBalance
        '
        Me.lblBalance.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBalance.Location = New System.Drawing.Point(243, 42)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(114, 13)
        Me.lblBalance.TabIndex = 17
        Me.lblBalance.Text = "Total Outstanding"
        Me.lblBalance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBalanceAmount
        '
        Me.lblBalanceAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBalanceAmount.ForeColor = System.Drawing.Color.Red
        Me.lblBalanceAmount.Location = New System.Drawing.Point(360, 42)
        Me.lblBalanceAmount.Name = "lblBalanceAmount"
        Me.lblBalanceAmount.Size = New System.Drawing.Size(57, 13)
        Me.lblBalanceAmount.TabIndex = 19
        Me.lblBalanceAmount.Text = "0.00"
        Me.lblBalanceAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDepositPaid
        '
        Me.lblDepositPaid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDepositPaid.Location = New System.Drawing.Point(243, 23)
        Me.lblDepositPaid.Name = "lblDepositPaid"
        Me.lblDepositPaid.Size = New System.Drawing.Size(114, 13)
        Me.lblDepositPaid.TabIndex = 16
        Me.lblDepositPaid.Text = "Less Prior Payments"
        Me.lblDepositPaid.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblBalance)
        Me.Panel1.Controls.Add(Me.lblBalanceAmount)
        Me.Panel1.Controls.Add(Me.lblDepositPaidAmount)
        Me.Panel1.Controls.Add(Me.lblTotalAmount)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.lblTotal)
        Me.Panel1.Controls.Add(Me.lblDepositPaid)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 373)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(428, 97)
        Me.Panel1.TabIndex = 31
        '
        'pnQuickPayment
        '
        Me.pnQuickPayment.Controls.Add(Me.hlSwitchToAdvanced)
        Me.pnQuickPayment.Controls.Add(Me.GroupBox2)
        Me.pnQuickPayment.Controls.Add(Me.Label7)
        Me.pnQuickPayment.Controls.Add(Me.Label6)
        Me.pnQuickPayment.Controls.Add(Me.PictureBox1)
        Me.pnQuickPayment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnQuickPayment.Location = New System.Drawing.Point(0, 0)
        Me.pnQuickPayment.Name = "pnQuickPayment"
        Me.pnQuickPayment.Size = New System.Drawing.Size(428, 470)
        Me.pnQuickPayment.TabIndex = 32
        '
        'hlSwitchToAdvanced
        '
        Me.hlSwitchToAdvanced.AutoSize = True
        Me.hlSwitchToAdvanced.Location = New System.Drawing.Point(120, 95)
        Me.hlSwitchToAdvanced.Name = "hlSwitchToAdvanced"
        Me.hlSwitchToAdvanced.Size = New System.Drawing.Size(177, 13)
        Me.hlSwitchToAdvanced.TabIndex = 33
        Me.hlSwitchToAdvanced.TabStop = True
        Me.hlSwitchToAdvanced.Text = "Switch to Advanced Payment Mode"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.imgOtherWarning)
        Me.GroupBox2.Controls.Add(Me.imgChequeWarning)
        Me.GroupBox2.Controls.Add(Me.imgCardWarning)
        Me.GroupBox2.Controls.Add(Me.imgCashWarning)
        Me.GroupBox2.Controls.Add(Me.lblOther)
        Me.GroupBox2.Controls.Add(Me.txtOther)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.lblCard)
        Me.GroupBox2.Controls.Add(Me.txtCheque)
        Me.GroupBox2.Controls.Add(Me.lblCheque)
        Me.GroupBox2.Controls.Add(Me.txtCard)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtCash)
        Me.GroupBox2.Location = New System.Drawing.Point(48, 154)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(327, 132)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Enter Payment Amounts"
        '
        'imgOtherWarning
        '
        Me.imgOtherWarning.Image = CType(resources.GetObject("imgOtherWarning.Image"), System.Drawing.Image)
        Me.imgOtherWarning.Location = New System.Drawing.Point(266, 99)
        Me.imgOtherWarning.Name = "imgOtherWarning"
        Me.imgOtherWarning.Size = New System.Drawing.Size(16, 16)
        Me.imgOtherWarning.TabIndex = 15
        Me.imgOtherWarning.TabStop = False
        Me.imgOtherWarning.Visible = False
        '
        'imgChequeWarning
        '
        Me.imgChequeWarning.Image = CType(resources.GetObject("imgChequeWarning.Image"), System.Drawing.Image)
        Me.imgChequeWarning.Location = New System.Drawing.Point(266, 72)
        Me.imgChequeWarning.Name = "imgChequeWarning"
        Me.imgChequeWarning.Size = New System.Drawing.Size(16, 16)
        Me.imgChequeWarning.TabIndex = 15
        Me.imgChequeWarning.TabStop = False
        Me.imgChequeWarning.Visible = False
        '
        'imgCardWarning
        '
        Me.imgCardWarning.Image = CType(resources.GetObject("imgCardWarning.Image"), System.Drawing.Image)
        Me.imgCardWarning.Location = New System.Drawing.Point(266, 46)
        Me.imgCardWarning.Name = "imgCardWarning"
        Me.imgCardWarning.Size = New System.Drawing.Size(16, 16)
        Me.imgCardWarning.TabIndex = 15
        Me.imgCardWarning.TabStop = False
        Me.imgCardWarning.Visible = False
        '
        'imgCashWarning
        '
        Me.imgCashWarning.Image = CType(resources.GetObject("imgCashWarning.Image"), System.Drawing.Image)
        Me.imgCashWarning.Location = New System.Drawing.Point(266, 20)
        Me.imgCashWarning.Name = "imgCashWarning"
        Me.imgCashWarning.Size = New System.Drawing.Size(16, 16)
        Me.imgCashWarning.TabIndex = 15
        Me.imgCashWarning.TabStop = False
        Me.imgCashWarning.Visible = False
        '
        'lblOther
        '
        Me.lblOther.AutoSize = True
        Me.lblOther.Location = New System.Drawing.Point(62, 101)
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Size = New System.Drawing.Size(33, 13)
        Me.lblOther.TabIndex = 14
        Me.lblOther.Text = "Other"
        '
        'txtOther
        '
        Me.txtOther.BackColor = System.Drawing.SystemColors.Window
        Me.txtOther.Location = New System.Drawing.Point(116, 98)
        Me.txtOther.Name = "txtOther"
        Me.txtOther.Size = New System.Drawing.Size(146, 20)
        Me.txtOther.TabIndex = 3
        Me.txtOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(62, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Cash"
        '
        'lblCard
        '
        Me.lblCard.AutoSize = True
        Me.lblCard.Location = New System.Drawing.Point(62, 48)
        Me.lblCard.Name = "lblCard"
        Me.lblCard.Size = New System.Drawing.Size(29, 13)
        Me.lblCard.TabIndex = 3
        Me.lblCard.Text = "Card"
        '
        'txtCheque
        '
        Me.txtCheque.BackColor = System.Drawing.SystemColors.Window
        Me.txtCheque.Location = New System.Drawing.Point(116, 71)
        Me.txtCheque.Name = "txtCheque"
        Me.txtCheque.Size = New System.Drawing.Size(146, 20)
        Me.txtCheque.TabIndex = 2
        Me.txtCheque.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCheque
        '
        Me.lblCheque.AutoSize = True
        Me.lblCheque.Location = New System.Drawing.Point(62, 74)
        Me.lblCheque.Name = "lblCheque"
        Me.lblCheque.Size = New System.Drawing.Size(44, 13)
        Me.lblCheque.TabIndex = 5
        Me.lblCheque.Text = "Cheque"
        '
        'txtCard
        '
        Me.txtCard.BackColor = System.Drawing.SystemColors.Window
        Me.txtCard.Location = New System.Drawing.Point(116, 45)
        Me.txtCard.Name = "txtCard"
        Me.txtCard.Size = New System.Drawing.Size(146, 20)
        Me.txtCard.TabIndex = 1
        Me.txtCard.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Other"
        '
        'txtCash
        '
        Me.txtCash.BackColor = System.Drawing.SystemColors.Window
        Me.txtCash.Location = New System.Drawing.Point(116, 19)
        Me.txtCash.Name = "txtCash"
        Me.txtCash.Size = New System.Drawing.Size(146, 20)
        Me.txtCash.TabIndex = 0
        Me.txtCash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(87, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(297, 81)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Quick Payment lets you quickly enter a payment for a purchase." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Thi" & _
    "s is useful when you want to enter several payment methods at once, or when you " & _
    "want to enter payments in a hurry."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(87, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Quick Payment"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(66, 66)
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'pnAdvancedPayment
        '
        Me.pnAdvancedPayment.Controls.Add(Me.PelviriaHelpButton1)
        Me.pnAdvancedPayment.Controls.Add(Me.Label8)
        Me.pnAdvancedPayment.Controls.Add(Me.Label9)
        Me.pnAdvancedPayment.Controls.Add(Me.PictureBox2)
        Me.pnAdvancedPayment.Controls.Add(Me.grpPayTypes)
        Me.pnAdvancedPayment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnAdvancedPayment.Location = New System.Drawing.Point(0, 0)
        Me.pnAdvancedPayment.Name = "pnAdvancedPayment"
        Me.pnAdvancedPayment.Size = New System.Drawing.Size(428, 470)
        Me.pnAdvancedPayment.TabIndex = 33
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(87, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(313, 81)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = resources.GetString("Label8.Text")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(87, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Pay for Purchase"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.InitialImage = Nothing
        Me.PictureBox2.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(66, 66)
        Me.PictureBox2.TabIndex = 29
        Me.PictureBox2.TabStop = False
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://www.help-docs.example/Help/purchasing_paying_for_purchases"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(400, 8)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 32
        Me.PelviriaHelpButton1.TabStop = False
        '
        'frmMakePaymentForPurchase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 470)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnAdvancedPayment)
        Me.Controls.Add(Me.pnQuickPayment)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMakePaymentForPurchase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Make Payment For Purchase"
        Me.grpPayTypes.ResumeLayout(False)
        Me.grpPayTypes.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.pnQuickPayment.ResumeLayout(False)
        Me.pnQuickPayment.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.imgOtherWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgChequeWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCardWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCashWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnAdvancedPayment.ResumeLayout(False)
        Me.pnAdvancedPayment.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents grpPayTypes As System.Windows.Forms.GroupBox
    Friend WithEvents lblCash As System.Windows.Forms.Label
    Friend WithEvents txtAmountPaid As System.Windows.Forms.TextBox
    Friend WithEvents lblTotalAmount As System.Windows.Forms.Label
    Friend WithEvents lblDepositPaidAmount As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents lblBalanceAmount As System.Windows.Forms.Label
    Friend WithEvents lblDepositPaid As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ddlPaymentMethod As System.Windows.Forms.ComboBox
    Friend WithEvents ddlPaymentAccount As System.Windows.Forms.ComboBox
    Friend WithEvents txtReference As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents dtDatePaid As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnQuickPayment As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnAdvancedPayment As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents hlSwitchToAdvanced As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents imgOtherWarning As System.Windows.Forms.PictureBox
    Friend WithEvents imgChequeWarning As System.Windows.Forms.PictureBox
    Friend WithEvents imgCardWarning As System.Windows.Forms.PictureBox
    Friend WithEvents imgCashWarning As System.Windows.Forms.PictureBox
    Friend WithEvents lblOther As System.Windows.Forms.Label
    Friend WithEvents txtOther As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblCard As System.Windows.Forms.Label
    Friend WithEvents txtCheque As System.Windows.Forms.TextBox
    Friend WithEvents lblCheque As System.Windows.Forms.Label
    Friend WithEvents txtCard As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtCash As System.Windows.Forms.TextBox
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
End Class
