Partial Class frmOrder
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrder))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.cbInvoiced = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbPaid = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnFooter = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnEditComment = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnCustomer = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lnkCustomerEmail = New System.Windows.Forms.LinkLabel()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDiscountTag = New System.Windows.Forms.Label()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.lblSubTotalTag = New System.Windows.Forms.Label()
        Me.lblVATTag = New System.Windows.Forms.Label()
        Me.lblTotalTag = New System.Windows.Forms.Label()
        Me.lblSubTotal = New System.Windows.Forms.Label()
        Me.lblVAT = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.lblProfitLabel = New System.Windows.Forms.Label()
        Me.lblProfit = New System.Windows.Forms.Label()
        Me.pnItems = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpOrderItems = New System.Windows.Forms.TabPage()
        Me.lblDragProductsHere = New System.Windows.Forms.Label()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.tpInternalNotes = New System.Windows.Forms.TabPage()
        Me.pnAddInternalNote = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtInternalNotes = New System.Windows.Forms.TextBox()
        Me.tpDocuments = New System.Windows.Forms.TabPage()
        Me.tpSchedule = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.pnTaskScheduler = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtDate2 = New System.Windows.Forms.DateTimePicker()
        Me.dtTime2 = New System.Windows.Forms.DateTimePicker()
        Me.dtDate = New System.Windows.Forms.DateTimePicker()
        Me.nudDuration2 = New System.Windows.Forms.NumericUpDown()
        Me.dtTime = New System.Windows.Forms.DateTimePicker()
        Me.lblDate2 = New System.Windows.Forms.Label()
        Me.lblTime2 = New System.Windows.Forms.Label()
        Me.nudDuration = New System.Windows.Forms.NumericUpDown()
        Me.lblDuration2 = New System.Windows.Forms.Label()
        Me.cbScheduled = New System.Windows.Forms.CheckBox()
        Me.lblHrs2 = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblHrs = New System.Windows.Forms.Label()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.tpAssignments = New System.Windows.Forms.TabPage()
        Me.cbSelectAllAssignedUsers = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lvAssignUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpHours = New System.Windows.Forms.TabPage()
        Me.dgvJobHours = New System.Windows.Forms.DataGridView()
        Me.ddlJobHoursUsers = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ClockOnTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClockOffTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalHours = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblTotalHours = New System.Windows.Forms.Label()
        Me.tpBilling = New System.Windows.Forms.TabPage()
        Me.lblPaymentHistory = New System.Windows.Forms.Label()
        Me.ddlPaymentTerms = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtDateRaised = New AquilaCSharpControls.NullableDateTimePicker()
        Me.dtDateOrdered = New AquilaCSharpControls.NullableDateTimePicker()
        Me.lblDateOrdered = New System.Windows.Forms.Label()
        Me.dtDatePaid = New AquilaCSharpControls.NullableDateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dtInvoiced = New AquilaCSharpControls.NullableDateTimePicker()
        Me.dgvPayments = New System.Windows.Forms.DataGridView()
        Me.PaymentId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MoneyTotalOrder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentMethod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AccountDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransactionRef = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Comments = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MoneyIn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MoneyOut = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentAccountId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentMethodId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.imgTabs = New System.Windows.Forms.ImageList(Me.components)
        Me.DsOrderHours = New Pelviria.dsOrderHours()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.pnOrder = New System.Windows.Forms.Panel()
        Me.imgHardHat = New System.Windows.Forms.PictureBox()
        Me.cbTradeSale = New System.Windows.Forms.CheckBox()
        Me.lblCommentsCharsLeft = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbxOrderTypes = New System.Windows.Forms.ComboBox()
        Me.txtSKU = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbxStatus = New System.Windows.Forms.ComboBox()
        Me.btnAddBySKU = New System.Windows.Forms.Button()
        Me.DsOrderTypesLookup2 = New Pelviria.dsOrderTypesLookup2()
        Me.DataView1 = New System.Data.DataView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbViewCustomers = New System.Windows.Forms.ToolStripButton()
        Me.tsbViewCustomer = New System.Windows.Forms.ToolStripButton()
        Me.tsbViewStock = New System.Windows.Forms.ToolStripButton()
        Me.tsbProductSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbRefreshStockLevels = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbEditLineItemComments = New System.Windows.Forms.ToolStripButton()
        Me.tsbAddInternalNote = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteProduct = New System.Windows.Forms.ToolStripButton()
        Me.tsbViewAllocations = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPriceCalculator = New System.Windows.Forms.ToolStripButton()
        Me.tsbShowProfit = New System.Windows.Forms.ToolStripButton()
        Me.tsbTakeMonies = New System.Windows.Forms.ToolStripButton()
        Me.tsbDiscountToggle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddbPrint = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReprintLastReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.PrintO3WorkshopCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintO3QuoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintO3SanitisedQuoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.OrderTypesBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.OrderTypesTableAdapter = New Pelviria.dsOrderTypesLookup2TableAdapters.OrderTypesTableAdapter()
        Me.timCharsLeftWarning = New System.Windows.Forms.Timer(Me.components)
        Me.cxmOrderElements = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewOrdersThatAllocateThisProductToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.PaymentMethodType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnFooter.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnCustomer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnItems.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpOrderItems.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpInternalNotes.SuspendLayout()
        Me.pnAddInternalNote.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpSchedule.SuspendLayout()
        CType(Me.nudDuration2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAssignments.SuspendLayout()
        Me.tpHours.SuspendLayout()
        CType(Me.dgvJobHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.tpBilling.SuspendLayout()
        CType(Me.dgvPayments, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsOrderHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnOrder.SuspendLayout()
        CType(Me.imgHardHat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsOrderTypesLookup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.OrderTypesBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cxmOrderElements.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtComments
        '
        Me.txtComments.HideSelection = False
        Me.txtComments.Location = New System.Drawing.Point(69, 40)
        Me.txtComments.MaxLength = 50
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtComments.Size = New System.Drawing.Size(324, 20)
        Me.txtComments.TabIndex = 9
        '
        'cbInvoiced
        '
        Me.cbInvoiced.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbInvoiced.Location = New System.Drawing.Point(17, 43)
        Me.cbInvoiced.Name = "cbInvoiced"
        Me.cbInvoiced.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbInvoiced.Size = New System.Drawing.Size(63, 24)
        Me.cbInvoiced.TabIndex = 25
        Me.cbInvoiced.Text = "Invoiced"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Status"
        '
        'cbPaid
        '
        Me.cbPaid.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbPaid.Location = New System.Drawing.Point(35, 70)
        Me.cbPaid.Name = "cbPaid"
        Me.cbPaid.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbPaid.Size = New System.Drawing.Size(45, 24)
        Me.cbPaid.TabIndex = 27
        Me.cbPaid.Text = "Paid"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Comments"
        '
        'pnFooter
        '
        Me.pnFooter.Controls.Add(Me.btnCancel)
        Me.pnFooter.Controls.Add(Me.btnOk)
        Me.pnFooter.Controls.Add(Me.btnApply)
        Me.pnFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnFooter.Location = New System.Drawing.Point(0, 443)
        Me.pnFooter.Name = "pnFooter"
        Me.pnFooter.Size = New System.Drawing.Size(826, 33)
        Me.pnFooter.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(747, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 32
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(589, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 30
        Me.btnOk.Text = "&Ok"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(669, 6)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 31
        Me.btnApply.Text = "&Apply"
        '
        'btnEditComment
        '
        Me.btnEditComment.FlatAppearance.BorderSize = 0
        Me.btnEditComment.Image = CType(resources.GetObject("btnEditComment.Image"), System.Drawing.Image)
        Me.btnEditComment.Location = New System.Drawing.Point(137, 70)
        Me.btnEditComment.Name = "btnEditComment"
        Me.btnEditComment.Size = New System.Drawing.Size(20, 19)
        Me.btnEditComment.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.btnEditComment, "Click to pop up multi-line comment editor..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alternatively double-click the comment itself.")
        Me.btnEditComment.UseVisualStyleBackColor = True
        Me.btnEditComment.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 355)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(826, 88)
        Me.Panel1.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnCustomer)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(609, 78)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Customer"
        '
        'pnCustomer
        '
        Me.pnCustomer.AllowDrop = True
        Me.pnCustomer.Controls.Add(Me.Button1)
        Me.pnCustomer.Controls.Add(Me.lnkCustomerEmail)
        Me.pnCustomer.Controls.Add(Me.lblCustomer)
        Me.pnCustomer.Controls.Add(Me.Label7)
        Me.pnCustomer.Controls.Add(Me.Label8)
        Me.pnCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnCustomer.Location = New System.Drawing.Point(3, 16)
        Me.pnCustomer.Name = "pnCustomer"
        Me.pnCustomer.Size = New System.Drawing.Size(603, 59)
        Me.pnCustomer.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(8, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 23)
        Me.Button1.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.Button1, "Click to view customer details...")
        '
        'lnkCustomerEmail
        '
        Me.lnkCustomerEmail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lnkCustomerEmail.Location = New System.Drawing.Point(104, 32)
        Me.lnkCustomerEmail.Name = "lnkCustomerEmail"
        Me.lnkCustomerEmail.Size = New System.Drawing.Size(328, 16)
        Me.lnkCustomerEmail.TabIndex = 29
        Me.lnkCustomerEmail.TabStop = True
        Me.lnkCustomerEmail.Text = "none-selected"
        '
        'lblCustomer
        '
        Me.lblCustomer.Location = New System.Drawing.Point(104, 8)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(328, 16)
        Me.lblCustomer.TabIndex = 0
        Me.lblCustomer.Text = "Drag a customer here to select them..."
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(40, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Customer"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(40, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "eMail"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.lblDiscountTag)
        Me.Panel2.Controls.Add(Me.lblDiscount)
        Me.Panel2.Controls.Add(Me.lblSubTotalTag)
        Me.Panel2.Controls.Add(Me.lblVATTag)
        Me.Panel2.Controls.Add(Me.lblTotalTag)
        Me.Panel2.Controls.Add(Me.lblSubTotal)
        Me.Panel2.Controls.Add(Me.lblVAT)
        Me.Panel2.Controls.Add(Me.lblTotal)
        Me.Panel2.Controls.Add(Me.lblProfitLabel)
        Me.Panel2.Controls.Add(Me.lblProfit)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(614, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(207, 78)
        Me.Panel2.TabIndex = 2
        '
        'lblDiscountTag
        '
        Me.lblDiscountTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiscountTag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiscountTag.Location = New System.Drawing.Point(6, 0)
        Me.lblDiscountTag.Name = "lblDiscountTag"
        Me.lblDiscountTag.Size = New System.Drawing.Size(90, 16)
        Me.lblDiscountTag.TabIndex = 2
        Me.lblDiscountTag.Text = "Less Discount"
        Me.lblDiscountTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDiscountTag.Visible = False
        '
        'lblDiscount
        '
        Me.lblDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiscount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiscount.Location = New System.Drawing.Point(120, 0)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Size = New System.Drawing.Size(72, 16)
        Me.lblDiscount.TabIndex = 1
        Me.lblDiscount.Text = "£0.00"
        Me.lblDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDiscount.Visible = False
        '
        'lblSubTotalTag
        '
        Me.lblSubTotalTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTotalTag.Location = New System.Drawing.Point(24, 14)
        Me.lblSubTotalTag.Name = "lblSubTotalTag"
        Me.lblSubTotalTag.Size = New System.Drawing.Size(72, 16)
        Me.lblSubTotalTag.TabIndex = 0
        Me.lblSubTotalTag.Text = "Sub Total"
        Me.lblSubTotalTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVATTag
        '
        Me.lblVATTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVATTag.Location = New System.Drawing.Point(24, 30)
        Me.lblVATTag.Name = "lblVATTag"
        Me.lblVATTag.Size = New System.Drawing.Size(72, 16)
        Me.lblVATTag.TabIndex = 0
        Me.lblVATTag.Text = "VAT"
        Me.lblVATTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTag
        '
        Me.lblTotalTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTag.Location = New System.Drawing.Point(24, 46)
        Me.lblTotalTag.Name = "lblTotalTag"
        Me.lblTotalTag.Size = New System.Drawing.Size(72, 16)
        Me.lblTotalTag.TabIndex = 0
        Me.lblTotalTag.Text = "Total"
        Me.lblTotalTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSubTotal
        '
        Me.lblSubTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTotal.Location = New System.Drawing.Point(120, 14)
        Me.lblSubTotal.Name = "lblSubTotal"
        Me.lblSubTotal.Size = New System.Drawing.Size(72, 16)
        Me.lblSubTotal.TabIndex = 0
        Me.lblSubTotal.Text = "£0.00"
        Me.lblSubTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVAT
        '
        Me.lblVAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVAT.Location = New System.Drawing.Point(120, 30)
        Me.lblVAT.Name = "lblVAT"
        Me.lblVAT.Size = New System.Drawing.Size(72, 16)
        Me.lblVAT.TabIndex = 0
        Me.lblVAT.Text = "£0.00"
        Me.lblVAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.Location = New System.Drawing.Point(120, 46)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(72, 16)
        Me.lblTotal.TabIndex = 0
        Me.lblTotal.Text = "£0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProfitLabel
        '
        Me.lblProfitLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProfitLabel.ForeColor = System.Drawing.Color.DarkGray
        Me.lblProfitLabel.Location = New System.Drawing.Point(24, 64)
        Me.lblProfitLabel.Name = "lblProfitLabel"
        Me.lblProfitLabel.Size = New System.Drawing.Size(72, 16)
        Me.lblProfitLabel.TabIndex = 0
        Me.lblProfitLabel.Text = "Profit"
        Me.lblProfitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProfitLabel.Visible = False
        '
        'lblProfit
        '
        Me.lblProfit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProfit.ForeColor = System.Drawing.Color.DarkGray
        Me.lblProfit.Location = New System.Drawing.Point(120, 64)
        Me.lblProfit.Name = "lblProfit"
        Me.lblProfit.Size = New System.Drawing.Size(72, 16)
        Me.lblProfit.TabIndex = 0
        Me.lblProfit.Text = "£0.00"
        Me.lblProfit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProfit.Visible = False
        '
        'pnItems
        '
        Me.pnItems.Controls.Add(Me.TabControl1)
        Me.pnItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnItems.Location = New System.Drawing.Point(0, 95)
        Me.pnItems.Name = "pnItems"
        Me.pnItems.Padding = New System.Windows.Forms.Padding(5)
        Me.pnItems.Size = New System.Drawing.Size(826, 260)
        Me.pnItems.TabIndex = 2
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpOrderItems)
        Me.TabControl1.Controls.Add(Me.tpInternalNotes)
        Me.TabControl1.Controls.Add(Me.tpDocuments)
        Me.TabControl1.Controls.Add(Me.tpSchedule)
        Me.TabControl1.Controls.Add(Me.tpAssignments)
        Me.TabControl1.Controls.Add(Me.tpHours)
        Me.TabControl1.Controls.Add(Me.tpBilling)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ImageList = Me.imgTabs
        Me.TabControl1.Location = New System.Drawing.Point(5, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(816, 250)
        Me.TabControl1.TabIndex = 10
        '
        'tpOrderItems
        '
        Me.tpOrderItems.BackColor = System.Drawing.SystemColors.Control
        Me.tpOrderItems.Controls.Add(Me.btnEditComment)
        Me.tpOrderItems.Controls.Add(Me.lblDragProductsHere)
        Me.tpOrderItems.Controls.Add(Me.DataGrid1)
        Me.tpOrderItems.Location = New System.Drawing.Point(4, 23)
        Me.tpOrderItems.Name = "tpOrderItems"
        Me.tpOrderItems.Size = New System.Drawing.Size(808, 223)
        Me.tpOrderItems.TabIndex = 0
        Me.tpOrderItems.Text = "Products"
        '
        'lblDragProductsHere
        '
        Me.lblDragProductsHere.AllowDrop = True
        Me.lblDragProductsHere.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.lblDragProductsHere.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDragProductsHere.ForeColor = System.Drawing.Color.Transparent
        Me.lblDragProductsHere.Location = New System.Drawing.Point(0, 0)
        Me.lblDragProductsHere.Name = "lblDragProductsHere"
        Me.lblDragProductsHere.Size = New System.Drawing.Size(808, 223)
        Me.lblDragProductsHere.TabIndex = 12
        Me.lblDragProductsHere.Text = "Drag products here to add them to your order..."
        Me.lblDragProductsHere.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowDrop = True
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToResizeRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.AliceBlue
        Me.DataGrid1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid1.DefaultCellStyle = DataGridViewCellStyle15
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGrid1.Location = New System.Drawing.Point(0, 0)
        Me.DataGrid1.MultiSelect = False
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.RowTemplate.Height = 20
        Me.DataGrid1.Size = New System.Drawing.Size(808, 223)
        Me.DataGrid1.TabIndex = 11
        '
        'tpInternalNotes
        '
        Me.tpInternalNotes.BackColor = System.Drawing.SystemColors.Control
        Me.tpInternalNotes.Controls.Add(Me.pnAddInternalNote)
        Me.tpInternalNotes.Controls.Add(Me.txtInternalNotes)
        Me.tpInternalNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpInternalNotes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tpInternalNotes.Location = New System.Drawing.Point(4, 23)
        Me.tpInternalNotes.Name = "tpInternalNotes"
        Me.tpInternalNotes.Size = New System.Drawing.Size(808, 223)
        Me.tpInternalNotes.TabIndex = 1
        Me.tpInternalNotes.Text = "Internal Notes"
        '
        'pnAddInternalNote
        '
        Me.pnAddInternalNote.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pnAddInternalNote.Controls.Add(Me.Panel5)
        Me.pnAddInternalNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnAddInternalNote.Location = New System.Drawing.Point(0, 0)
        Me.pnAddInternalNote.Name = "pnAddInternalNote"
        Me.pnAddInternalNote.Size = New System.Drawing.Size(808, 223)
        Me.pnAddInternalNote.TabIndex = 14
        '
        'Panel5
        '
        Me.Panel5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.PictureBox1)
        Me.Panel5.Controls.Add(Me.Label13)
        Me.Panel5.Location = New System.Drawing.Point(198, 97)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(413, 29)
        Me.Panel5.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(0, 6)
        Me.Label4.MinimumSize = New System.Drawing.Size(200, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Click the Add Internal Note button above"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(203, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 20)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(224, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(171, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "to add an internal note to this order"
        '
        'txtInternalNotes
        '
        Me.txtInternalNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInternalNotes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInternalNotes.Location = New System.Drawing.Point(0, 0)
        Me.txtInternalNotes.Multiline = True
        Me.txtInternalNotes.Name = "txtInternalNotes"
        Me.txtInternalNotes.ReadOnly = True
        Me.txtInternalNotes.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInternalNotes.Size = New System.Drawing.Size(808, 223)
        Me.txtInternalNotes.TabIndex = 12
        '
        'tpDocuments
        '
        Me.tpDocuments.BackColor = System.Drawing.SystemColors.Control
        Me.tpDocuments.Location = New System.Drawing.Point(4, 23)
        Me.tpDocuments.Name = "tpDocuments"
        Me.tpDocuments.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDocuments.Size = New System.Drawing.Size(808, 223)
        Me.tpDocuments.TabIndex = 6
        Me.tpDocuments.Text = "Documents"
        '
        'tpSchedule
        '
        Me.tpSchedule.BackColor = System.Drawing.SystemColors.Control
        Me.tpSchedule.Controls.Add(Me.Label14)
        Me.tpSchedule.Controls.Add(Me.pnTaskScheduler)
        Me.tpSchedule.Controls.Add(Me.Label5)
        Me.tpSchedule.Controls.Add(Me.dtDate2)
        Me.tpSchedule.Controls.Add(Me.dtTime2)
        Me.tpSchedule.Controls.Add(Me.dtDate)
        Me.tpSchedule.Controls.Add(Me.nudDuration2)
        Me.tpSchedule.Controls.Add(Me.dtTime)
        Me.tpSchedule.Controls.Add(Me.lblDate2)
        Me.tpSchedule.Controls.Add(Me.lblTime2)
        Me.tpSchedule.Controls.Add(Me.nudDuration)
        Me.tpSchedule.Controls.Add(Me.lblDuration2)
        Me.tpSchedule.Controls.Add(Me.cbScheduled)
        Me.tpSchedule.Controls.Add(Me.lblHrs2)
        Me.tpSchedule.Controls.Add(Me.lblDate)
        Me.tpSchedule.Controls.Add(Me.lblTime)
        Me.tpSchedule.Controls.Add(Me.lblHrs)
        Me.tpSchedule.Controls.Add(Me.lblDuration)
        Me.tpSchedule.Location = New System.Drawing.Point(4, 23)
        Me.tpSchedule.Name = "tpSchedule"
        Me.tpSchedule.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSchedule.Size = New System.Drawing.Size(808, 223)
        Me.tpSchedule.TabIndex = 2
        Me.tpSchedule.Text = "Schedule"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 95)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Repeat Orders"
        '
        'pnTaskScheduler
        '
        Me.pnTaskScheduler.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTaskScheduler.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnTaskScheduler.Location = New System.Drawing.Point(2, 114)
        Me.pnTaskScheduler.Name = "pnTaskScheduler"
        Me.pnTaskScheduler.Size = New System.Drawing.Size(801, 98)
        Me.pnTaskScheduler.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Location = New System.Drawing.Point(90, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(703, 2)
        Me.Label5.TabIndex = 22
        '
        'dtDate2
        '
        Me.dtDate2.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDate2.CustomFormat = " "
        Me.dtDate2.Enabled = False
        Me.dtDate2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDate2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtDate2.Location = New System.Drawing.Point(142, 59)
        Me.dtDate2.Name = "dtDate2"
        Me.dtDate2.Size = New System.Drawing.Size(196, 20)
        Me.dtDate2.TabIndex = 19
        Me.dtDate2.Value = New Date(2016, 5, 18, 20, 29, 3, 720)
        '
        'dtTime2
        '
        Me.dtTime2.CustomFormat = " "
        Me.dtTime2.Enabled = False
        Me.dtTime2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTime2.Location = New System.Drawing.Point(390, 59)
        Me.dtTime2.Name = "dtTime2"
        Me.dtTime2.ShowUpDown = True
        Me.dtTime2.Size = New System.Drawing.Size(91, 20)
        Me.dtTime2.TabIndex = 20
        Me.dtTime2.Value = New Date(2016, 5, 18, 20, 29, 3, 723)
        '
        'dtDate
        '
        Me.dtDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDate.CustomFormat = " "
        Me.dtDate.Enabled = False
        Me.dtDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtDate.Location = New System.Drawing.Point(142, 33)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.Size = New System.Drawing.Size(196, 20)
        Me.dtDate.TabIndex = 15
        Me.dtDate.Value = New Date(2016, 5, 18, 20, 29, 3, 726)
        '
        'nudDuration2
        '
        Me.nudDuration2.Enabled = False
        Me.nudDuration2.Location = New System.Drawing.Point(552, 59)
        Me.nudDuration2.Name = "nudDuration2"
        Me.nudDuration2.Size = New System.Drawing.Size(47, 20)
        Me.nudDuration2.TabIndex = 21
        '
        'dtTime
        '
        Me.dtTime.CustomFormat = " "
        Me.dtTime.Enabled = False
        Me.dtTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTime.Location = New System.Drawing.Point(390, 33)
        Me.dtTime.Name = "dtTime"
        Me.dtTime.ShowUpDown = True
        Me.dtTime.Size = New System.Drawing.Size(91, 20)
        Me.dtTime.TabIndex = 16
        Me.dtTime.Value = New Date(2016, 5, 18, 20, 29, 3, 744)
        '
        'lblDate2
        '
        Me.lblDate2.AutoSize = True
        Me.lblDate2.Enabled = False
        Me.lblDate2.Location = New System.Drawing.Point(37, 63)
        Me.lblDate2.Name = "lblDate2"
        Me.lblDate2.Size = New System.Drawing.Size(62, 13)
        Me.lblDate2.TabIndex = 10
        Me.lblDate2.Text = "Postal Date"
        Me.lblDate2.Visible = False
        '
        'lblTime2
        '
        Me.lblTime2.AutoSize = True
        Me.lblTime2.Enabled = False
        Me.lblTime2.Location = New System.Drawing.Point(354, 63)
        Me.lblTime2.Name = "lblTime2"
        Me.lblTime2.Size = New System.Drawing.Size(30, 13)
        Me.lblTime2.TabIndex = 11
        Me.lblTime2.Text = "Time"
        '
        'nudDuration
        '
        Me.nudDuration.Enabled = False
        Me.nudDuration.Location = New System.Drawing.Point(552, 33)
        Me.nudDuration.Name = "nudDuration"
        Me.nudDuration.Size = New System.Drawing.Size(47, 20)
        Me.nudDuration.TabIndex = 17
        '
        'lblDuration2
        '
        Me.lblDuration2.AutoSize = True
        Me.lblDuration2.Enabled = False
        Me.lblDuration2.Location = New System.Drawing.Point(497, 63)
        Me.lblDuration2.Name = "lblDuration2"
        Me.lblDuration2.Size = New System.Drawing.Size(47, 13)
        Me.lblDuration2.TabIndex = 8
        Me.lblDuration2.Text = "Duration"
        '
        'cbScheduled
        '
        Me.cbScheduled.AutoSize = True
        Me.cbScheduled.Location = New System.Drawing.Point(15, 10)
        Me.cbScheduled.Name = "cbScheduled"
        Me.cbScheduled.Size = New System.Drawing.Size(77, 17)
        Me.cbScheduled.TabIndex = 13
        Me.cbScheduled.Text = "Scheduled"
        Me.cbScheduled.UseVisualStyleBackColor = True
        '
        'lblHrs2
        '
        Me.lblHrs2.AutoSize = True
        Me.lblHrs2.Enabled = False
        Me.lblHrs2.Location = New System.Drawing.Point(612, 63)
        Me.lblHrs2.Name = "lblHrs2"
        Me.lblHrs2.Size = New System.Drawing.Size(23, 13)
        Me.lblHrs2.TabIndex = 9
        Me.lblHrs2.Text = "Hrs"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Enabled = False
        Me.lblDate.Location = New System.Drawing.Point(36, 35)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(79, 13)
        Me.lblDate.TabIndex = 3
        Me.lblDate.Text = "Collection Date"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Enabled = False
        Me.lblTime.Location = New System.Drawing.Point(354, 35)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(30, 13)
        Me.lblTime.TabIndex = 4
        Me.lblTime.Text = "Time"
        '
        'lblHrs
        '
        Me.lblHrs.AutoSize = True
        Me.lblHrs.Enabled = False
        Me.lblHrs.Location = New System.Drawing.Point(612, 35)
        Me.lblHrs.Name = "lblHrs"
        Me.lblHrs.Size = New System.Drawing.Size(23, 13)
        Me.lblHrs.TabIndex = 3
        Me.lblHrs.Text = "Hrs"
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Enabled = False
        Me.lblDuration.Location = New System.Drawing.Point(497, 35)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(47, 13)
        Me.lblDuration.TabIndex = 3
        Me.lblDuration.Text = "Duration"
        '
        'tpAssignments
        '
        Me.tpAssignments.BackColor = System.Drawing.SystemColors.Control
        Me.tpAssignments.Controls.Add(Me.cbSelectAllAssignedUsers)
        Me.tpAssignments.Controls.Add(Me.Label10)
        Me.tpAssignments.Controls.Add(Me.lvAssignUsers)
        Me.tpAssignments.Location = New System.Drawing.Point(4, 23)
        Me.tpAssignments.Name = "tpAssignments"
        Me.tpAssignments.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAssignments.Size = New System.Drawing.Size(808, 223)
        Me.tpAssignments.TabIndex = 4
        Me.tpAssignments.Text = "Assign Users"
        '
        'cbSelectAllAssignedUsers
        '
        Me.cbSelectAllAssignedUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSelectAllAssignedUsers.AutoSize = True
        Me.cbSelectAllAssignedUsers.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSelectAllAssignedUsers.Location = New System.Drawing.Point(513, 198)
        Me.cbSelectAllAssignedUsers.Name = "cbSelectAllAssignedUsers"
        Me.cbSelectAllAssignedUsers.Size = New System.Drawing.Size(70, 17)
        Me.cbSelectAllAssignedUsers.TabIndex = 22
        Me.cbSelectAllAssignedUsers.Text = "Select All"
        Me.cbSelectAllAssignedUsers.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.Location = New System.Drawing.Point(588, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(212, 204)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = resources.GetString("Label10.Text")
        '
        'lvAssignUsers
        '
        Me.lvAssignUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvAssignUsers.CheckBoxes = True
        Me.lvAssignUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvAssignUsers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvAssignUsers.Location = New System.Drawing.Point(3, 6)
        Me.lvAssignUsers.Name = "lvAssignUsers"
        Me.lvAssignUsers.Size = New System.Drawing.Size(580, 186)
        Me.lvAssignUsers.TabIndex = 23
        Me.lvAssignUsers.UseCompatibleStateImageBehavior = False
        Me.lvAssignUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 590
        '
        'tpHours
        '
        Me.tpHours.BackColor = System.Drawing.SystemColors.Control
        Me.tpHours.Controls.Add(Me.dgvJobHours)
        Me.tpHours.Controls.Add(Me.Panel3)
        Me.tpHours.Location = New System.Drawing.Point(4, 23)
        Me.tpHours.Name = "tpHours"
        Me.tpHours.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHours.Size = New System.Drawing.Size(808, 223)
        Me.tpHours.TabIndex = 3
        Me.tpHours.Text = "Hours"
        '
        'dgvJobHours
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvJobHours.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.dgvJobHours.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJobHours.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ddlJobHoursUsers, Me.ClockOnTime, Me.ClockOffTime, Me.TotalHours})
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvJobHours.DefaultCellStyle = DataGridViewCellStyle17
        Me.dgvJobHours.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvJobHours.Location = New System.Drawing.Point(3, 3)
        Me.dgvJobHours.Name = "dgvJobHours"
        Me.dgvJobHours.RowTemplate.Height = 18
        Me.dgvJobHours.Size = New System.Drawing.Size(802, 190)
        Me.dgvJobHours.TabIndex = 24
        '
        'ddlJobHoursUsers
        '
        Me.ddlJobHoursUsers.DataPropertyName = "UserId"
        Me.ddlJobHoursUsers.HeaderText = "User"
        Me.ddlJobHoursUsers.Name = "ddlJobHoursUsers"
        Me.ddlJobHoursUsers.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ddlJobHoursUsers.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ClockOnTime
        '
        Me.ClockOnTime.DataPropertyName = "ClockOnTime"
        Me.ClockOnTime.HeaderText = "Start Date & Time"
        Me.ClockOnTime.Name = "ClockOnTime"
        Me.ClockOnTime.Width = 150
        '
        'ClockOffTime
        '
        Me.ClockOffTime.DataPropertyName = "ClockOffTime"
        Me.ClockOffTime.HeaderText = "Finish Date & Time"
        Me.ClockOffTime.Name = "ClockOffTime"
        Me.ClockOffTime.Width = 150
        '
        'TotalHours
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Format = "N2"
        DataGridViewCellStyle18.NullValue = Nothing
        Me.TotalHours.DefaultCellStyle = DataGridViewCellStyle18
        Me.TotalHours.HeaderText = "Total Time"
        Me.TotalHours.Name = "TotalHours"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.lblTotalHours)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 193)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(802, 27)
        Me.Panel3.TabIndex = 1
        '
        'lblTotalHours
        '
        Me.lblTotalHours.AutoSize = True
        Me.lblTotalHours.Location = New System.Drawing.Point(561, 8)
        Me.lblTotalHours.Name = "lblTotalHours"
        Me.lblTotalHours.Size = New System.Drawing.Size(16, 13)
        Me.lblTotalHours.TabIndex = 1
        Me.lblTotalHours.Text = "..."
        Me.lblTotalHours.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tpBilling
        '
        Me.tpBilling.BackColor = System.Drawing.SystemColors.Control
        Me.tpBilling.Controls.Add(Me.lblPaymentHistory)
        Me.tpBilling.Controls.Add(Me.ddlPaymentTerms)
        Me.tpBilling.Controls.Add(Me.Label3)
        Me.tpBilling.Controls.Add(Me.cbInvoiced)
        Me.tpBilling.Controls.Add(Me.dtDateRaised)
        Me.tpBilling.Controls.Add(Me.dtDateOrdered)
        Me.tpBilling.Controls.Add(Me.cbPaid)
        Me.tpBilling.Controls.Add(Me.lblDateOrdered)
        Me.tpBilling.Controls.Add(Me.dtDatePaid)
        Me.tpBilling.Controls.Add(Me.Label12)
        Me.tpBilling.Controls.Add(Me.dtInvoiced)
        Me.tpBilling.Controls.Add(Me.dgvPayments)
        Me.tpBilling.Location = New System.Drawing.Point(4, 23)
        Me.tpBilling.Name = "tpBilling"
        Me.tpBilling.Padding = New System.Windows.Forms.Padding(3)
        Me.tpBilling.Size = New System.Drawing.Size(808, 223)
        Me.tpBilling.TabIndex = 5
        Me.tpBilling.Text = "Billing"
        '
        'lblPaymentHistory
        '
        Me.lblPaymentHistory.AutoSize = True
        Me.lblPaymentHistory.Location = New System.Drawing.Point(7, 105)
        Me.lblPaymentHistory.Name = "lblPaymentHistory"
        Me.lblPaymentHistory.Size = New System.Drawing.Size(83, 13)
        Me.lblPaymentHistory.TabIndex = 30
        Me.lblPaymentHistory.Text = "Payment History"
        '
        'ddlPaymentTerms
        '
        Me.ddlPaymentTerms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentTerms.FormattingEnabled = True
        Me.ddlPaymentTerms.Location = New System.Drawing.Point(445, 46)
        Me.ddlPaymentTerms.Name = "ddlPaymentTerms"
        Me.ddlPaymentTerms.Size = New System.Drawing.Size(196, 21)
        Me.ddlPaymentTerms.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(351, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Payment Terms"
        '
        'dtDateRaised
        '
        Me.dtDateRaised.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateRaised.Enabled = False
        Me.dtDateRaised.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateRaised.Location = New System.Drawing.Point(106, 19)
        Me.dtDateRaised.Name = "dtDateRaised"
        Me.dtDateRaised.NullValue = ""
        Me.dtDateRaised.Size = New System.Drawing.Size(196, 20)
        Me.dtDateRaised.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.dtDateRaised, "Date Raised is the date that this quote or order was created in Pelviria." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This field canno" & _
                "t be edited.")
        Me.dtDateRaised.Value = Nothing
        '
        'dtDateOrdered
        '
        Me.dtDateOrdered.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateOrdered.Enabled = False
        Me.dtDateOrdered.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateOrdered.Location = New System.Drawing.Point(445, 19)
        Me.dtDateOrdered.Name = "dtDateOrdered"
        Me.dtDateOrdered.NullValue = ""
        Me.dtDateOrdered.Size = New System.Drawing.Size(196, 20)
        Me.dtDateOrdered.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.dtDateOrdered, resources.GetString("dtDateOrdered.ToolTip"))
        Me.dtDateOrdered.Value = Nothing
        '
        'lblDateOrdered
        '
        Me.lblDateOrdered.AutoSize = True
        Me.lblDateOrdered.Location = New System.Drawing.Point(360, 22)
        Me.lblDateOrdered.Name = "lblDateOrdered"
        Me.lblDateOrdered.Size = New System.Drawing.Size(71, 13)
        Me.lblDateOrdered.TabIndex = 3
        Me.lblDateOrdered.Text = "Date Ordered"
        Me.ToolTip1.SetToolTip(Me.lblDateOrdered, resources.GetString("lblDateOrdered.ToolTip"))
        '
        'dtDatePaid
        '
        Me.dtDatePaid.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDatePaid.Enabled = False
        Me.dtDatePaid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDatePaid.Location = New System.Drawing.Point(106, 73)
        Me.dtDatePaid.Name = "dtDatePaid"
        Me.dtDatePaid.NullValue = ""
        Me.dtDatePaid.Size = New System.Drawing.Size(196, 20)
        Me.dtDatePaid.TabIndex = 26
        Me.dtDatePaid.Value = Nothing
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(14, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(66, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Date Raised"
        Me.ToolTip1.SetToolTip(Me.Label12, "Date Raised is the date that this quote or order was created in Pelviria." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This field canno" & _
                "t be edited.")
        '
        'dtInvoiced
        '
        Me.dtInvoiced.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtInvoiced.Enabled = False
        Me.dtInvoiced.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtInvoiced.Location = New System.Drawing.Point(106, 45)
        Me.dtInvoiced.Name = "dtInvoiced"
        Me.dtInvoiced.NullValue = ""
        Me.dtInvoiced.Size = New System.Drawing.Size(196, 20)
        Me.dtInvoiced.TabIndex = 26
        Me.dtInvoiced.Value = Nothing
        '
        'dgvPayments
        '
        Me.dgvPayments.AllowUserToAddRows = False
        Me.dgvPayments.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgvPayments.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPayments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPayments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvPayments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPayments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PaymentId, Me.PaymentDate, Me.MoneyTotalOrder, Me.PaymentMethod, Me.AccountDescription, Me.TransactionRef, Me.Comments, Me.MoneyIn, Me.MoneyOut, Me.PaymentAccountId, Me.PaymentMethodId})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPayments.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvPayments.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvPayments.Location = New System.Drawing.Point(7, 124)
        Me.dgvPayments.MultiSelect = False
        Me.dgvPayments.Name = "dgvPayments"
        Me.dgvPayments.ReadOnly = True
        Me.dgvPayments.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgvPayments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPayments.Size = New System.Drawing.Size(793, 86)
        Me.dgvPayments.TabIndex = 0
        '
        'PaymentId
        '
        Me.PaymentId.DataPropertyName = "PaymentId"
        Me.PaymentId.HeaderText = "PaymentId"
        Me.PaymentId.Name = "PaymentId"
        Me.PaymentId.ReadOnly = True
        Me.PaymentId.Visible = False
        '
        'PaymentDate
        '
        Me.PaymentDate.DataPropertyName = "PaymentDate"
        Me.PaymentDate.HeaderText = "Date"
        Me.PaymentDate.Name = "PaymentDate"
        Me.PaymentDate.ReadOnly = True
        Me.PaymentDate.Width = 80
        '
        'MoneyTotalOrder
        '
        Me.MoneyTotalOrder.DataPropertyName = "MoneyTotalOrder"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "#,##0.00"
        Me.MoneyTotalOrder.DefaultCellStyle = DataGridViewCellStyle4
        Me.MoneyTotalOrder.HeaderText = "Amount"
        Me.MoneyTotalOrder.Name = "MoneyTotalOrder"
        Me.MoneyTotalOrder.ReadOnly = True
        '
        'PaymentMethod
        '
        Me.PaymentMethod.DataPropertyName = "PaymentMethod"
        Me.PaymentMethod.HeaderText = "Payment Method"
        Me.PaymentMethod.Name = "PaymentMethod"
        Me.PaymentMethod.ReadOnly = True
        Me.PaymentMethod.Width = 120
        '
        'AccountDescription
        '
        Me.AccountDescription.DataPropertyName = "AccountDescription"
        Me.AccountDescription.HeaderText = "Account"
        Me.AccountDescription.Name = "AccountDescription"
        Me.AccountDescription.ReadOnly = True
        Me.AccountDescription.Width = 70
        '
        'TransactionRef
        '
        Me.TransactionRef.DataPropertyName = "TransactionRef"
        Me.TransactionRef.HeaderText = "Payment Ref"
        Me.TransactionRef.Name = "TransactionRef"
        Me.TransactionRef.ReadOnly = True
        '
        'Comments
        '
        Me.Comments.DataPropertyName = "Comments"
        Me.Comments.HeaderText = "Comments"
        Me.Comments.Name = "Comments"
        Me.Comments.ReadOnly = True
        Me.Comments.Width = 130
        '
        'MoneyIn
        '
        Me.MoneyIn.DataPropertyName = "MoneyIn"
        Me.MoneyIn.HeaderText = "MoneyIn"
        Me.MoneyIn.Name = "MoneyIn"
        Me.MoneyIn.ReadOnly = True
        Me.MoneyIn.Visible = False
        '
        'MoneyOut
        '
        Me.MoneyOut.DataPropertyName = "MoneyOut"
        Me.MoneyOut.HeaderText = "MoneyOut"
        Me.MoneyOut.Name = "MoneyOut"
        Me.MoneyOut.ReadOnly = True
        Me.MoneyOut.Visible = False
        '
        'PaymentAccountId
        '
        Me.PaymentAccountId.DataPropertyName = "PaymentAccountId"
        Me.PaymentAccountId.HeaderText = "PaymentAccountId"
        Me.PaymentAccountId.Name = "PaymentAccountId"
        Me.PaymentAccountId.ReadOnly = True
        Me.PaymentAccountId.Visible = False
        '
        'PaymentMethodId
        '
        Me.PaymentMethodId.DataPropertyName = "PaymentMethodId"
        Me.PaymentMethodId.HeaderText = "PaymentMethodId"
        Me.PaymentMethodId.Name = "PaymentMethodId"
        Me.PaymentMethodId.ReadOnly = True
        Me.PaymentMethodId.Visible = False
        '
        'imgTabs
        '
        Me.imgTabs.ImageStream = CType(resources.GetObject("imgTabs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTabs.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTabs.Images.SetKeyName(0, "document_edit.png")
        Me.imgTabs.Images.SetKeyName(1, "clock.png")
        Me.imgTabs.Images.SetKeyName(2, "document.png")
        Me.imgTabs.Images.SetKeyName(3, "folder_document.png")
        '
        'DsOrderHours
        '
        Me.DsOrderHours.DataSetName = "dsOrderHours"
        Me.DsOrderHours.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Nothing
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "SelectOrderHours"
        '
        'pnOrder
        '
        Me.pnOrder.Controls.Add(Me.imgHardHat)
        Me.pnOrder.Controls.Add(Me.cbTradeSale)
        Me.pnOrder.Controls.Add(Me.lblCommentsCharsLeft)
        Me.pnOrder.Controls.Add(Me.Label11)
        Me.pnOrder.Controls.Add(Me.cbxOrderTypes)
        Me.pnOrder.Controls.Add(Me.txtSKU)
        Me.pnOrder.Controls.Add(Me.Label9)
        Me.pnOrder.Controls.Add(Me.txtComments)
        Me.pnOrder.Controls.Add(Me.cbxStatus)
        Me.pnOrder.Controls.Add(Me.Label1)
        Me.pnOrder.Controls.Add(Me.Label2)
        Me.pnOrder.Controls.Add(Me.btnAddBySKU)
        Me.pnOrder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnOrder.Location = New System.Drawing.Point(0, 26)
        Me.pnOrder.Name = "pnOrder"
        Me.pnOrder.Size = New System.Drawing.Size(826, 69)
        Me.pnOrder.TabIndex = 1
        '
        'imgHardHat
        '
        Me.imgHardHat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgHardHat.Image = My.Resources.Resources.hardhat
        Me.imgHardHat.Location = New System.Drawing.Point(724, 41)
        Me.imgHardHat.Name = "imgHardHat"
        Me.imgHardHat.Size = New System.Drawing.Size(16, 16)
        Me.imgHardHat.TabIndex = 11
        Me.imgHardHat.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgHardHat, "Displaying trade prices")
        Me.imgHardHat.Visible = False
        '
        'cbTradeSale
        '
        Me.cbTradeSale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbTradeSale.AutoSize = True
        Me.cbTradeSale.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbTradeSale.Location = New System.Drawing.Point(739, 42)
        Me.cbTradeSale.Name = "cbTradeSale"
        Me.cbTradeSale.Size = New System.Drawing.Size(78, 17)
        Me.cbTradeSale.TabIndex = 10
        Me.cbTradeSale.Text = "Trade Sale"
        Me.cbTradeSale.UseVisualStyleBackColor = True
        '
        'lblCommentsCharsLeft
        '
        Me.lblCommentsCharsLeft.AutoSize = True
        Me.lblCommentsCharsLeft.Enabled = False
        Me.lblCommentsCharsLeft.ForeColor = System.Drawing.Color.Red
        Me.lblCommentsCharsLeft.Location = New System.Drawing.Point(399, 43)
        Me.lblCommentsCharsLeft.Name = "lblCommentsCharsLeft"
        Me.lblCommentsCharsLeft.Size = New System.Drawing.Size(72, 13)
        Me.lblCommentsCharsLeft.TabIndex = 0
        Me.lblCommentsCharsLeft.Text = "50 Chars Max"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(220, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Order Type"
        '
        'cbxOrderTypes
        '
        Me.cbxOrderTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrderTypes.FormattingEnabled = True
        Me.cbxOrderTypes.Location = New System.Drawing.Point(295, 9)
        Me.cbxOrderTypes.Name = "cbxOrderTypes"
        Me.cbxOrderTypes.Size = New System.Drawing.Size(134, 21)
        Me.cbxOrderTypes.TabIndex = 6
        '
        'txtSKU
        '
        Me.txtSKU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSKU.Location = New System.Drawing.Point(690, 8)
        Me.txtSKU.Name = "txtSKU"
        Me.txtSKU.Size = New System.Drawing.Size(100, 20)
        Me.txtSKU.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(585, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Add Product by SKU"
        '
        'cbxStatus
        '
        Me.cbxStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxStatus.Location = New System.Drawing.Point(69, 10)
        Me.cbxStatus.Name = "cbxStatus"
        Me.cbxStatus.Size = New System.Drawing.Size(125, 21)
        Me.cbxStatus.TabIndex = 5
        '
        'btnAddBySKU
        '
        Me.btnAddBySKU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddBySKU.Image = CType(resources.GetObject("btnAddBySKU.Image"), System.Drawing.Image)
        Me.btnAddBySKU.Location = New System.Drawing.Point(794, 8)
        Me.btnAddBySKU.Name = "btnAddBySKU"
        Me.btnAddBySKU.Size = New System.Drawing.Size(23, 23)
        Me.btnAddBySKU.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnAddBySKU, "Add item to order by SKU")
        '
        'DsOrderTypesLookup2
        '
        Me.DsOrderTypesLookup2.DataSetName = "dsOrderTypesLookup2"
        Me.DsOrderTypesLookup2.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Location = New System.Drawing.Point(0, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(826, 1)
        Me.Label6.TabIndex = 10
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.Width = 75
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbViewCustomers, Me.tsbViewCustomer, Me.tsbViewStock, Me.tsbProductSearch, Me.tsbRefreshStockLevels, Me.ToolStripSeparator1, Me.tsbEditLineItemComments, Me.tsbAddInternalNote, Me.tsbDeleteProduct, Me.tsbViewAllocations, Me.ToolStripSeparator2, Me.tsbPriceCalculator, Me.tsbShowProfit, Me.tsbTakeMonies, Me.tsbDiscountToggle, Me.ToolStripSeparator3, Me.tsddbPrint, Me.ToolStripSeparator7, Me.tsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(826, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbViewCustomers
        '
        Me.tsbViewCustomers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewCustomers.Image = CType(resources.GetObject("tsbViewCustomers.Image"), System.Drawing.Image)
        Me.tsbViewCustomers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewCustomers.Name = "tsbViewCustomers"
        Me.tsbViewCustomers.Size = New System.Drawing.Size(23, 22)
        Me.tsbViewCustomers.Text = "ToolStripButton1"
        Me.tsbViewCustomers.ToolTipText = "Pick Customer (F5)"
        '
        'tsbViewCustomer
        '
        Me.tsbViewCustomer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewCustomer.Image = CType(resources.GetObject("tsbViewCustomer.Image"), System.Drawing.Image)
        Me.tsbViewCustomer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewCustomer.Name = "tsbViewCustomer"
        Me.tsbViewCustomer.Size = New System.Drawing.Size(23, 22)
        Me.tsbViewCustomer.Text = "ToolStripButton1"
        Me.tsbViewCustomer.ToolTipText = "View details of the customer for this order"
        '
        'tsbViewStock
        '
        Me.tsbViewStock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewStock.Image = CType(resources.GetObject("tsbViewStock.Image"), System.Drawing.Image)
        Me.tsbViewStock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewStock.Name = "tsbViewStock"
        Me.tsbViewStock.Size = New System.Drawing.Size(23, 22)
        Me.tsbViewStock.Text = "ToolStripButton1"
        Me.tsbViewStock.ToolTipText = "Browse Products"
        '
        'tsbProductSearch
        '
        Me.tsbProductSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbProductSearch.Image = CType(resources.GetObject("tsbProductSearch.Image"), System.Drawing.Image)
        Me.tsbProductSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbProductSearch.Name = "tsbProductSearch"
        Me.tsbProductSearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbProductSearch.Text = "Product Search"
        Me.tsbProductSearch.ToolTipText = "Search for Product (F3)"
        '
        'tsbRefreshStockLevels
        '
        Me.tsbRefreshStockLevels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRefreshStockLevels.Image = CType(resources.GetObject("tsbRefreshStockLevels.Image"), System.Drawing.Image)
        Me.tsbRefreshStockLevels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRefreshStockLevels.Name = "tsbRefreshStockLevels"
        Me.tsbRefreshStockLevels.Size = New System.Drawing.Size(23, 22)
        Me.tsbRefreshStockLevels.Text = "ToolStripButton1"
        Me.tsbRefreshStockLevels.ToolTipText = "Refresh Free/On Hand stock levels"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbEditLineItemComments
        '
        Me.tsbEditLineItemComments.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEditLineItemComments.Image = CType(resources.GetObject("tsbEditLineItemComments.Image"), System.Drawing.Image)
        Me.tsbEditLineItemComments.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditLineItemComments.Name = "tsbEditLineItemComments"
        Me.tsbEditLineItemComments.Size = New System.Drawing.Size(23, 22)
        Me.tsbEditLineItemComments.Text = "ToolStripButton1"
        Me.tsbEditLineItemComments.ToolTipText = "Edit comments for the selected product"
        '
        'tsbAddInternalNote
        '
        Me.tsbAddInternalNote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddInternalNote.Image = CType(resources.GetObject("tsbAddInternalNote.Image"), System.Drawing.Image)
        Me.tsbAddInternalNote.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddInternalNote.Name = "tsbAddInternalNote"
        Me.tsbAddInternalNote.Size = New System.Drawing.Size(23, 22)
        Me.tsbAddInternalNote.Text = "ToolStripButton2"
        Me.tsbAddInternalNote.ToolTipText = "Add internal note to this order"
        '
        'tsbDeleteProduct
        '
        Me.tsbDeleteProduct.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteProduct.Image = CType(resources.GetObject("tsbDeleteProduct.Image"), System.Drawing.Image)
        Me.tsbDeleteProduct.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteProduct.Name = "tsbDeleteProduct"
        Me.tsbDeleteProduct.Size = New System.Drawing.Size(23, 22)
        Me.tsbDeleteProduct.Text = "Delete Selected Product"
        '
        'tsbViewAllocations
        '
        Me.tsbViewAllocations.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewAllocations.Image = CType(resources.GetObject("tsbViewAllocations.Image"), System.Drawing.Image)
        Me.tsbViewAllocations.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewAllocations.Name = "tsbViewAllocations"
        Me.tsbViewAllocations.Size = New System.Drawing.Size(23, 22)
        Me.tsbViewAllocations.Text = "View Allocations for Selected Product"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbPriceCalculator
        '
        Me.tsbPriceCalculator.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPriceCalculator.Image = CType(resources.GetObject("tsbPriceCalculator.Image"), System.Drawing.Image)
        Me.tsbPriceCalculator.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPriceCalculator.Name = "tsbPriceCalculator"
        Me.tsbPriceCalculator.Size = New System.Drawing.Size(23, 22)
        Me.tsbPriceCalculator.Text = "ToolStripButton1"
        Me.tsbPriceCalculator.ToolTipText = "Calculate retail price less {0}"
        '
        'tsbShowProfit
        '
        Me.tsbShowProfit.CheckOnClick = True
        Me.tsbShowProfit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowProfit.Image = CType(resources.GetObject("tsbShowProfit.Image"), System.Drawing.Image)
        Me.tsbShowProfit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowProfit.Name = "tsbShowProfit"
        Me.tsbShowProfit.Size = New System.Drawing.Size(23, 22)
        Me.tsbShowProfit.Text = "ToolStripButton2"
        Me.tsbShowProfit.ToolTipText = "Show gross profit for this order"
        '
        'tsbTakeMonies
        '
        Me.tsbTakeMonies.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTakeMonies.Image = CType(resources.GetObject("tsbTakeMonies.Image"), System.Drawing.Image)
        Me.tsbTakeMonies.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTakeMonies.Name = "tsbTakeMonies"
        Me.tsbTakeMonies.Size = New System.Drawing.Size(23, 22)
        Me.tsbTakeMonies.Text = "ToolStripButton3"
        Me.tsbTakeMonies.ToolTipText = "Take payment for this order (F12)"
        '
        'tsbDiscountToggle
        '
        Me.tsbDiscountToggle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDiscountToggle.Image = CType(resources.GetObject("tsbDiscountToggle.Image"), System.Drawing.Image)
        Me.tsbDiscountToggle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDiscountToggle.Name = "tsbDiscountToggle"
        Me.tsbDiscountToggle.Size = New System.Drawing.Size(23, 22)
        Me.tsbDiscountToggle.Text = "Show / Hide Discount Items"
        Me.tsbDiscountToggle.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsddbPrint
        '
        Me.tsddbPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator6, Me.ReprintLastReceiptToolStripMenuItem})
        Me.tsddbPrint.Image = CType(resources.GetObject("tsddbPrint.Image"), System.Drawing.Image)
        Me.tsddbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbPrint.Name = "tsddbPrint"
        Me.tsddbPrint.Size = New System.Drawing.Size(61, 22)
        Me.tsddbPrint.Text = "&Print"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(199, 6)
        '
        'ReprintLastReceiptToolStripMenuItem
        '
        Me.ReprintLastReceiptToolStripMenuItem.Enabled = False
        Me.ReprintLastReceiptToolStripMenuItem.Image = CType(resources.GetObject("ReprintLastReceiptToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ReprintLastReceiptToolStripMenuItem.Name = "ReprintLastReceiptToolStripMenuItem"
        Me.ReprintLastReceiptToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ReprintLastReceiptToolStripMenuItem.Text = "&Reprint Previous Receipt"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'tsbHelp
        '
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 22)
        Me.tsbHelp.Text = "Click for help..."
        '
        'PrintO3WorkshopCopyToolStripMenuItem
        '
        Me.PrintO3WorkshopCopyToolStripMenuItem.Name = "PrintO3WorkshopCopyToolStripMenuItem"
        Me.PrintO3WorkshopCopyToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.PrintO3WorkshopCopyToolStripMenuItem.Text = "&Workshop Copy"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(156, 6)
        '
        'PrintO3QuoteToolStripMenuItem
        '
        Me.PrintO3QuoteToolStripMenuItem.Name = "PrintO3QuoteToolStripMenuItem"
        Me.PrintO3QuoteToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.PrintO3QuoteToolStripMenuItem.Text = "&Quote"
        '
        'PrintO3SanitisedQuoteToolStripMenuItem
        '
        Me.PrintO3SanitisedQuoteToolStripMenuItem.Name = "PrintO3SanitisedQuoteToolStripMenuItem"
        Me.PrintO3SanitisedQuoteToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.PrintO3SanitisedQuoteToolStripMenuItem.Text = "&Sanitised Quote"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(156, 6)
        '
        'OrderTypesBindingSource
        '
        Me.OrderTypesBindingSource.DataMember = "OrderTypes"
        Me.OrderTypesBindingSource.DataSource = Me.DsOrderTypesLookup2
        '
        'OrderTypesTableAdapter
        '
        Me.OrderTypesTableAdapter.ClearBeforeFill = True
        '
        'timCharsLeftWarning
        '
        Me.timCharsLeftWarning.Interval = 400
        '
        'cxmOrderElements
        '
        Me.cxmOrderElements.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewOrdersThatAllocateThisProductToolStripMenuItem})
        Me.cxmOrderElements.Name = "cxmOrderElements"
        Me.cxmOrderElements.Size = New System.Drawing.Size(323, 26)
        '
        'ViewOrdersThatAllocateThisProductToolStripMenuItem
        '
        Me.ViewOrdersThatAllocateThisProductToolStripMenuItem.Name = "ViewOrdersThatAllocateThisProductToolStripMenuItem"
        Me.ViewOrdersThatAllocateThisProductToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.ViewOrdersThatAllocateThisProductToolStripMenuItem.Text = "&View Other Orders That Allocate This Product..."
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'DataGridViewComboBoxColumn1
        '
        Me.DataGridViewComboBoxColumn1.DataPropertyName = "UserId"
        Me.DataGridViewComboBoxColumn1.HeaderText = "User"
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewComboBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'PaymentMethodType
        '
        Me.PaymentMethodType.DataPropertyName = "PaymentMethodType"
        Me.PaymentMethodType.HeaderText = "PaymentMethodType"
        Me.PaymentMethodType.Name = "PaymentMethodType"
        Me.PaymentMethodType.ReadOnly = True
        Me.PaymentMethodType.Visible = False
        '
        'frmOrder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(826, 476)
        Me.Controls.Add(Me.pnItems)
        Me.Controls.Add(Me.pnOrder)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnFooter)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(702, 446)
        Me.Name = "frmOrder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Order"
        Me.pnFooter.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnCustomer.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnItems.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpOrderItems.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpInternalNotes.ResumeLayout(False)
        Me.tpInternalNotes.PerformLayout()
        Me.pnAddInternalNote.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpSchedule.ResumeLayout(False)
        Me.tpSchedule.PerformLayout()
        CType(Me.nudDuration2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAssignments.ResumeLayout(False)
        Me.tpAssignments.PerformLayout()
        Me.tpHours.ResumeLayout(False)
        CType(Me.dgvJobHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tpBilling.ResumeLayout(False)
        Me.tpBilling.PerformLayout()
        CType(Me.dgvPayments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsOrderHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnOrder.ResumeLayout(False)
        Me.pnOrder.PerformLayout()
        CType(Me.imgHardHat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsOrderTypesLookup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.OrderTypesBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cxmOrderElements.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
