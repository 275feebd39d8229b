Partial Class OrderForm
    Inherits Pelviria.Classes.DpiAwareForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.cbInvoiced = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbPaid = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnFooter = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.imgHardHat = New System.Windows.Forms.PictureBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.cbTradeSale = New System.Windows.Forms.CheckBox()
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
        Me.TabControl1 = New Pelviria.OrderForm.TabControl_NoFlicker()
        Me.tpOrderDetails = New System.Windows.Forms.TabPage()
        Me.OrderDetailsWpfElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.tpInternalNotes = New System.Windows.Forms.TabPage()
        Me.pnAddInternalNote = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtInternalNotes = New System.Windows.Forms.TextBox()
        Me.tpDocuments = New System.Windows.Forms.TabPage()
        Me.tpSchedule = New System.Windows.Forms.TabPage()
        Me.RepeatOrdersLabel = New System.Windows.Forms.Label()
        Me.pnTaskScheduler = New System.Windows.Forms.Panel()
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
        Me.PaymentPlansButton = New System.Windows.Forms.Button()
        Me.ddlTaxCalculationMode = New System.Windows.Forms.ComboBox()
        Me.lblTaxCalculationMode = New System.Windows.Forms.Label()
        Me.lblPaymentHistory = New System.Windows.Forms.Label()
        Me.ddlPaymentTerms = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblDateOrdered = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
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
        Me.dtDateRaised = New AquilaCSharpControls.NullableDateTimePicker()
        Me.dtDateOrdered = New AquilaCSharpControls.NullableDateTimePicker()
        Me.dtDatePaid = New AquilaCSharpControls.NullableDateTimePicker()
        Me.dtInvoiced = New AquilaCSharpControls.NullableDateTimePicker()
        Me.imgTabs = New System.Windows.Forms.ImageList(Me.components)
        Me.cxmOrderElements = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cxmDeleteProduct = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.pnOrder = New System.Windows.Forms.Panel()
        Me.txtCustomerRef = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblCommentsCharsLeft = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbxOrderTypes = New System.Windows.Forms.ComboBox()
        Me.txtSKU = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbxStatus = New System.Windows.Forms.ComboBox()
        Me.btnAddBySKU = New System.Windows.Forms.Button()
        Me.DataView1 = New System.Data.DataView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ViewCustomersToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.tsbViewCustomers = New System.Windows.Forms.ToolStripButton()
        Me.tsbViewCustomer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.tsbDiscount = New System.Windows.Forms.ToolStripButton()
        Me.tsbPaymentPlan = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AutoStockControlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableAutoPurchaseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.timCharsLeftWarning = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.PaymentMethodType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DsOrderHours = New Pelviria.dsOrderHours()
        Me.DsOrderTypesLookup2 = New Pelviria.dsOrderTypesLookup2()
        Me.OrderTypesBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.OrderTypesTableAdapter = New Pelviria.dsOrderTypesLookup2TableAdapters.OrderTypesTableAdapter()
        Me.hardHatImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnFooter.SuspendLayout()
        CType(Me.imgHardHat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnCustomer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnItems.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpOrderDetails.SuspendLayout()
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
        Me.cxmOrderElements.SuspendLayout()
        Me.pnOrder.SuspendLayout()
        CType(Me.DataView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DsOrderHours, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsOrderTypesLookup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OrderTypesBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtComments
        '
        Me.txtComments.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.HideSelection = False
        Me.txtComments.Location = New System.Drawing.Point(74, 46)
        Me.txtComments.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtComments.MaxLength = 50
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtComments.Size = New System.Drawing.Size(377, 23)
        Me.txtComments.TabIndex = 9
        '
        'cbInvoiced
        '
        Me.cbInvoiced.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbInvoiced.Location = New System.Drawing.Point(7, 50)
        Me.cbInvoiced.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbInvoiced.Name = "cbInvoiced"
        Me.cbInvoiced.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbInvoiced.Size = New System.Drawing.Size(94, 28)
        Me.cbInvoiced.TabIndex = 25
        Me.cbInvoiced.Text = "Invoiced"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Status"
        '
        'cbPaid
        '
        Me.cbPaid.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbPaid.Location = New System.Drawing.Point(15, 81)
        Me.cbPaid.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbPaid.Name = "cbPaid"
        Me.cbPaid.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbPaid.Size = New System.Drawing.Size(86, 28)
        Me.cbPaid.TabIndex = 27
        Me.cbPaid.Text = "Paid"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 50)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Comments"
        '
        'pnFooter
        '
        Me.pnFooter.Controls.Add(Me.btnCancel)
        Me.pnFooter.Controls.Add(Me.btnOk)
        Me.pnFooter.Controls.Add(Me.imgHardHat)
        Me.pnFooter.Controls.Add(Me.btnApply)
        Me.pnFooter.Controls.Add(Me.cbTradeSale)
        Me.pnFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnFooter.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnFooter.Location = New System.Drawing.Point(0, 463)
        Me.pnFooter.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnFooter.Name = "pnFooter"
        Me.pnFooter.Size = New System.Drawing.Size(884, 38)
        Me.pnFooter.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(791, 7)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 27)
        Me.btnCancel.TabIndex = 32
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(608, 7)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(88, 27)
        Me.btnOk.TabIndex = 30
        Me.btnOk.Text = "&Ok"
        '
        'imgHardHat
        '
        Me.imgHardHat.Image = My.Resources.Resources.hardhat
        Me.imgHardHat.Location = New System.Drawing.Point(107, 10)
        Me.imgHardHat.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.imgHardHat.Name = "imgHardHat"
        Me.imgHardHat.Size = New System.Drawing.Size(19, 18)
        Me.imgHardHat.TabIndex = 11
        Me.imgHardHat.TabStop = False
        Me.ToolTip1.SetToolTip(Me.imgHardHat, "Displaying trade prices")
        Me.imgHardHat.Visible = False
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(701, 7)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(88, 27)
        Me.btnApply.TabIndex = 31
        Me.btnApply.Text = "&Apply"
        '
        'cbTradeSale
        '
        Me.cbTradeSale.AutoSize = True
        Me.cbTradeSale.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbTradeSale.Location = New System.Drawing.Point(9, 10)
        Me.cbTradeSale.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbTradeSale.Name = "cbTradeSale"
        Me.cbTradeSale.Size = New System.Drawing.Size(78, 19)
        Me.cbTradeSale.TabIndex = 10
        Me.cbTradeSale.Text = "Trade Sale"
        Me.cbTradeSale.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 361)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(6)
        Me.Panel1.Size = New System.Drawing.Size(884, 102)
        Me.Panel1.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnCustomer)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(631, 90)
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
        Me.pnCustomer.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnCustomer.Location = New System.Drawing.Point(4, 19)
        Me.pnCustomer.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnCustomer.Name = "pnCustomer"
        Me.pnCustomer.Size = New System.Drawing.Size(623, 68)
        Me.pnCustomer.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(9, 9)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(28, 27)
        Me.Button1.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.Button1, "Click to view customer details...")
        '
        'lnkCustomerEmail
        '
        Me.lnkCustomerEmail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lnkCustomerEmail.Location = New System.Drawing.Point(121, 37)
        Me.lnkCustomerEmail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lnkCustomerEmail.Name = "lnkCustomerEmail"
        Me.lnkCustomerEmail.Size = New System.Drawing.Size(383, 18)
        Me.lnkCustomerEmail.TabIndex = 29
        Me.lnkCustomerEmail.TabStop = True
        Me.lnkCustomerEmail.Text = "none-selected"
        '
        'lblCustomer
        '
        Me.lblCustomer.Location = New System.Drawing.Point(121, 9)
        Me.lblCustomer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(383, 18)
        Me.lblCustomer.TabIndex = 0
        Me.lblCustomer.Text = "Drag a customer here to select them..."
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(47, 9)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 18)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Customer"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(47, 37)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 18)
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
        Me.Panel2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(637, 6)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(241, 90)
        Me.Panel2.TabIndex = 2
        '
        'lblDiscountTag
        '
        Me.lblDiscountTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiscountTag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiscountTag.Location = New System.Drawing.Point(7, 0)
        Me.lblDiscountTag.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDiscountTag.Name = "lblDiscountTag"
        Me.lblDiscountTag.Size = New System.Drawing.Size(105, 18)
        Me.lblDiscountTag.TabIndex = 2
        Me.lblDiscountTag.Text = "Discount"
        Me.lblDiscountTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDiscountTag.Visible = False
        '
        'lblDiscount
        '
        Me.lblDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiscount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiscount.Location = New System.Drawing.Point(140, 0)
        Me.lblDiscount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Size = New System.Drawing.Size(84, 18)
        Me.lblDiscount.TabIndex = 1
        Me.lblDiscount.Text = "£0.00"
        Me.lblDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDiscount.Visible = False
        '
        'lblSubTotalTag
        '
        Me.lblSubTotalTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTotalTag.Location = New System.Drawing.Point(28, 17)
        Me.lblSubTotalTag.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSubTotalTag.Name = "lblSubTotalTag"
        Me.lblSubTotalTag.Size = New System.Drawing.Size(84, 18)
        Me.lblSubTotalTag.TabIndex = 0
        Me.lblSubTotalTag.Text = "Sub Total"
        Me.lblSubTotalTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVATTag
        '
        Me.lblVATTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVATTag.Location = New System.Drawing.Point(28, 35)
        Me.lblVATTag.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVATTag.Name = "lblVATTag"
        Me.lblVATTag.Size = New System.Drawing.Size(84, 18)
        Me.lblVATTag.TabIndex = 0
        Me.lblVATTag.Text = "VAT"
        Me.lblVATTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTag
        '
        Me.lblTotalTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalTag.Location = New System.Drawing.Point(28, 53)
        Me.lblTotalTag.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTotalTag.Name = "lblTotalTag"
        Me.lblTotalTag.Size = New System.Drawing.Size(84, 18)
        Me.lblTotalTag.TabIndex = 0
        Me.lblTotalTag.Text = "Total"
        Me.lblTotalTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSubTotal
        '
        Me.lblSubTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTotal.Location = New System.Drawing.Point(140, 17)
        Me.lblSubTotal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSubTotal.Name = "lblSubTotal"
        Me.lblSubTotal.Size = New System.Drawing.Size(84, 18)
        Me.lblSubTotal.TabIndex = 0
        Me.lblSubTotal.Text = "£0.00"
        Me.lblSubTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVAT
        '
        Me.lblVAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVAT.Location = New System.Drawing.Point(140, 35)
        Me.lblVAT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVAT.Name = "lblVAT"
        Me.lblVAT.Size = New System.Drawing.Size(84, 18)
        Me.lblVAT.TabIndex = 0
        Me.lblVAT.Text = "£0.00"
        Me.lblVAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.Location = New System.Drawing.Point(140, 53)
        Me.lblTotal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(84, 18)
        Me.lblTotal.TabIndex = 0
        Me.lblTotal.Text = "£0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProfitLabel
        '
        Me.lblProfitLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProfitLabel.ForeColor = System.Drawing.Color.DarkGray
        Me.lblProfitLabel.Location = New System.Drawing.Point(28, 74)
        Me.lblProfitLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProfitLabel.Name = "lblProfitLabel"
        Me.lblProfitLabel.Size = New System.Drawing.Size(84, 18)
        Me.lblProfitLabel.TabIndex = 0
        Me.lblProfitLabel.Text = "Net Profit"
        Me.lblProfitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProfitLabel.Visible = False
        '
        'lblProfit
        '
        Me.lblProfit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProfit.ForeColor = System.Drawing.Color.DarkGray
        Me.lblProfit.Location = New System.Drawing.Point(140, 74)
        Me.lblProfit.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProfit.Name = "lblProfit"
        Me.lblProfit.Size = New System.Drawing.Size(84, 18)
        Me.lblProfit.TabIndex = 0
        Me.lblProfit.Text = "£0.00"
        Me.lblProfit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProfit.Visible = False
        '
        'pnItems
        '
        Me.pnItems.Controls.Add(Me.TabControl1)
        Me.pnItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnItems.Location = New System.Drawing.Point(0, 106)
        Me.pnItems.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnItems.Name = "pnItems"
        Me.pnItems.Padding = New System.Windows.Forms.Padding(6)
        Me.pnItems.Size = New System.Drawing.Size(884, 255)
        Me.pnItems.TabIndex = 2
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpOrderDetails)
        Me.TabControl1.Controls.Add(Me.tpInternalNotes)
        Me.TabControl1.Controls.Add(Me.tpDocuments)
        Me.TabControl1.Controls.Add(Me.tpSchedule)
        Me.TabControl1.Controls.Add(Me.tpAssignments)
        Me.TabControl1.Controls.Add(Me.tpHours)
        Me.TabControl1.Controls.Add(Me.tpBilling)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ImageList = Me.imgTabs
        Me.TabControl1.Location = New System.Drawing.Point(6, 6)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(872, 243)
        Me.TabControl1.TabIndex = 10
        '
        'tpOrderDetails
        '
        Me.tpOrderDetails.BackColor = System.Drawing.SystemColors.Control
        Me.tpOrderDetails.Controls.Add(Me.OrderDetailsWpfElementHost)
        Me.tpOrderDetails.Location = New System.Drawing.Point(4, 24)
        Me.tpOrderDetails.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpOrderDetails.Name = "tpOrderDetails"
        Me.tpOrderDetails.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpOrderDetails.Size = New System.Drawing.Size(864, 215)
        Me.tpOrderDetails.TabIndex = 7
        Me.tpOrderDetails.Text = "Products"
        '
        'OrderDetailsWpfElementHost
        '
        Me.OrderDetailsWpfElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OrderDetailsWpfElementHost.Location = New System.Drawing.Point(4, 3)
        Me.OrderDetailsWpfElementHost.Name = "OrderDetailsWpfElementHost"
        Me.OrderDetailsWpfElementHost.Size = New System.Drawing.Size(856, 209)
        Me.OrderDetailsWpfElementHost.TabIndex = 0
        Me.OrderDetailsWpfElementHost.Text = "ElementHost1"
        Me.OrderDetailsWpfElementHost.Child = Nothing
        '
        'tpInternalNotes
        '
        Me.tpInternalNotes.BackColor = System.Drawing.SystemColors.Control
        Me.tpInternalNotes.Controls.Add(Me.pnAddInternalNote)
        Me.tpInternalNotes.Controls.Add(Me.txtInternalNotes)
        Me.tpInternalNotes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpInternalNotes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tpInternalNotes.Location = New System.Drawing.Point(4, 24)
        Me.tpInternalNotes.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpInternalNotes.Name = "tpInternalNotes"
        Me.tpInternalNotes.Size = New System.Drawing.Size(864, 215)
        Me.tpInternalNotes.TabIndex = 1
        Me.tpInternalNotes.Text = "Internal Notes"
        '
        'pnAddInternalNote
        '
        Me.pnAddInternalNote.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pnAddInternalNote.Controls.Add(Me.Panel5)
        Me.pnAddInternalNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnAddInternalNote.Location = New System.Drawing.Point(0, 0)
        Me.pnAddInternalNote.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnAddInternalNote.Name = "pnAddInternalNote"
        Me.pnAddInternalNote.Size = New System.Drawing.Size(864, 215)
        Me.pnAddInternalNote.TabIndex = 14
        '
        'Panel5
        '
        Me.Panel5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.PictureBox1)
        Me.Panel5.Controls.Add(Me.Label13)
        Me.Panel5.Location = New System.Drawing.Point(191, 91)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(482, 33)
        Me.Panel5.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(0, 7)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.MinimumSize = New System.Drawing.Size(233, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(233, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Click the Add Internal Note button above"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(237, 5)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(21, 23)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(261, 7)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(194, 15)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "to add an internal note to this order"
        '
        'txtInternalNotes
        '
        Me.txtInternalNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInternalNotes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInternalNotes.Location = New System.Drawing.Point(0, 0)
        Me.txtInternalNotes.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtInternalNotes.Multiline = True
        Me.txtInternalNotes.Name = "txtInternalNotes"
        Me.txtInternalNotes.ReadOnly = True
        Me.txtInternalNotes.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInternalNotes.Size = New System.Drawing.Size(864, 215)
        Me.txtInternalNotes.TabIndex = 12
        '
        'tpDocuments
        '
        Me.tpDocuments.BackColor = System.Drawing.SystemColors.Control
        Me.tpDocuments.Location = New System.Drawing.Point(4, 24)
        Me.tpDocuments.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpDocuments.Name = "tpDocuments"
        Me.tpDocuments.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpDocuments.Size = New System.Drawing.Size(864, 215)
        Me.tpDocuments.TabIndex = 6
        Me.tpDocuments.Text = "Documents"
        '
        'tpSchedule
        '
        Me.tpSchedule.BackColor = System.Drawing.SystemColors.Control
        Me.tpSchedule.Controls.Add(Me.RepeatOrdersLabel)
        Me.tpSchedule.Controls.Add(Me.pnTaskScheduler)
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
        Me.tpSchedule.Location = New System.Drawing.Point(4, 24)
        Me.tpSchedule.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpSchedule.Name = "tpSchedule"
        Me.tpSchedule.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpSchedule.Size = New System.Drawing.Size(864, 215)
        Me.tpSchedule.TabIndex = 2
        Me.tpSchedule.Text = "Schedule"
        '
        'RepeatOrdersLabel
        '
        Me.RepeatOrdersLabel.AutoSize = True
        Me.RepeatOrdersLabel.Location = New System.Drawing.Point(8, 110)
        Me.RepeatOrdersLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RepeatOrdersLabel.Name = "RepeatOrdersLabel"
        Me.RepeatOrdersLabel.Size = New System.Drawing.Size(81, 15)
        Me.RepeatOrdersLabel.TabIndex = 24
        Me.RepeatOrdersLabel.Text = "Repeat Orders"
        '
        'pnTaskScheduler
        '
        Me.pnTaskScheduler.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTaskScheduler.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnTaskScheduler.Location = New System.Drawing.Point(11, 132)
        Me.pnTaskScheduler.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnTaskScheduler.Name = "pnTaskScheduler"
        Me.pnTaskScheduler.Size = New System.Drawing.Size(789, 77)
        Me.pnTaskScheduler.TabIndex = 23
        '
        'dtDate2
        '
        Me.dtDate2.CalendarFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDate2.CustomFormat = " "
        Me.dtDate2.Enabled = False
        Me.dtDate2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDate2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtDate2.Location = New System.Drawing.Point(166, 68)
        Me.dtDate2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtDate2.Name = "dtDate2"
        Me.dtDate2.Size = New System.Drawing.Size(228, 23)
        Me.dtDate2.TabIndex = 19
        Me.dtDate2.Value = New Date(2016, 5, 18, 20, 29, 3, 720)
        '
        'dtTime2
        '
        Me.dtTime2.CustomFormat = " "
        Me.dtTime2.Enabled = False
        Me.dtTime2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTime2.Location = New System.Drawing.Point(455, 68)
        Me.dtTime2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtTime2.Name = "dtTime2"
        Me.dtTime2.ShowUpDown = True
        Me.dtTime2.Size = New System.Drawing.Size(106, 23)
        Me.dtTime2.TabIndex = 20
        Me.dtTime2.Value = New Date(2016, 5, 18, 20, 29, 3, 723)
        '
        'dtDate
        '
        Me.dtDate.CalendarFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDate.CustomFormat = " "
        Me.dtDate.Enabled = False
        Me.dtDate.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtDate.Location = New System.Drawing.Point(166, 38)
        Me.dtDate.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtDate.Name = "dtDate"
        Me.dtDate.Size = New System.Drawing.Size(228, 23)
        Me.dtDate.TabIndex = 15
        Me.dtDate.Value = New Date(2016, 5, 18, 20, 29, 3, 726)
        '
        'nudDuration2
        '
        Me.nudDuration2.Enabled = False
        Me.nudDuration2.Location = New System.Drawing.Point(644, 68)
        Me.nudDuration2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.nudDuration2.Name = "nudDuration2"
        Me.nudDuration2.Size = New System.Drawing.Size(55, 23)
        Me.nudDuration2.TabIndex = 21
        '
        'dtTime
        '
        Me.dtTime.CustomFormat = " "
        Me.dtTime.Enabled = False
        Me.dtTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtTime.Location = New System.Drawing.Point(455, 38)
        Me.dtTime.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtTime.Name = "dtTime"
        Me.dtTime.ShowUpDown = True
        Me.dtTime.Size = New System.Drawing.Size(106, 23)
        Me.dtTime.TabIndex = 16
        Me.dtTime.Value = New Date(2016, 5, 18, 20, 29, 3, 744)
        '
        'lblDate2
        '
        Me.lblDate2.AutoSize = True
        Me.lblDate2.Enabled = False
        Me.lblDate2.Location = New System.Drawing.Point(43, 73)
        Me.lblDate2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDate2.Name = "lblDate2"
        Me.lblDate2.Size = New System.Drawing.Size(66, 15)
        Me.lblDate2.TabIndex = 10
        Me.lblDate2.Text = "Postal Date"
        Me.lblDate2.Visible = False
        '
        'lblTime2
        '
        Me.lblTime2.AutoSize = True
        Me.lblTime2.Enabled = False
        Me.lblTime2.Location = New System.Drawing.Point(413, 73)
        Me.lblTime2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTime2.Name = "lblTime2"
        Me.lblTime2.Size = New System.Drawing.Size(33, 15)
        Me.lblTime2.TabIndex = 11
        Me.lblTime2.Text = "Time"
        '
        'nudDuration
        '
        Me.nudDuration.Enabled = False
        Me.nudDuration.Location = New System.Drawing.Point(644, 38)
        Me.nudDuration.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.nudDuration.Name = "nudDuration"
        Me.nudDuration.Size = New System.Drawing.Size(55, 23)
        Me.nudDuration.TabIndex = 17
        '
        'lblDuration2
        '
        Me.lblDuration2.AutoSize = True
        Me.lblDuration2.Enabled = False
        Me.lblDuration2.Location = New System.Drawing.Point(580, 73)
        Me.lblDuration2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDuration2.Name = "lblDuration2"
        Me.lblDuration2.Size = New System.Drawing.Size(53, 15)
        Me.lblDuration2.TabIndex = 8
        Me.lblDuration2.Text = "Duration"
        '
        'cbScheduled
        '
        Me.cbScheduled.Location = New System.Drawing.Point(18, 12)
        Me.cbScheduled.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbScheduled.Name = "cbScheduled"
        Me.cbScheduled.Size = New System.Drawing.Size(81, 19)
        Me.cbScheduled.TabIndex = 13
        Me.cbScheduled.Text = "Scheduled"
        Me.cbScheduled.UseVisualStyleBackColor = True
        '
        'lblHrs2
        '
        Me.lblHrs2.AutoSize = True
        Me.lblHrs2.Enabled = False
        Me.lblHrs2.Location = New System.Drawing.Point(714, 73)
        Me.lblHrs2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHrs2.Name = "lblHrs2"
        Me.lblHrs2.Size = New System.Drawing.Size(25, 15)
        Me.lblHrs2.TabIndex = 9
        Me.lblHrs2.Text = "Hrs"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Enabled = False
        Me.lblDate.Location = New System.Drawing.Point(42, 40)
        Me.lblDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(88, 15)
        Me.lblDate.TabIndex = 3
        Me.lblDate.Text = "Collection Date"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Enabled = False
        Me.lblTime.Location = New System.Drawing.Point(413, 40)
        Me.lblTime.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(33, 15)
        Me.lblTime.TabIndex = 4
        Me.lblTime.Text = "Time"
        '
        'lblHrs
        '
        Me.lblHrs.AutoSize = True
        Me.lblHrs.Enabled = False
        Me.lblHrs.Location = New System.Drawing.Point(714, 40)
        Me.lblHrs.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHrs.Name = "lblHrs"
        Me.lblHrs.Size = New System.Drawing.Size(25, 15)
        Me.lblHrs.TabIndex = 3
        Me.lblHrs.Text = "Hrs"
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Enabled = False
        Me.lblDuration.Location = New System.Drawing.Point(580, 40)
        Me.lblDuration.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(53, 15)
        Me.lblDuration.TabIndex = 3
        Me.lblDuration.Text = "Duration"
        '
        'tpAssignments
        '
        Me.tpAssignments.BackColor = System.Drawing.SystemColors.Control
        Me.tpAssignments.Controls.Add(Me.cbSelectAllAssignedUsers)
        Me.tpAssignments.Controls.Add(Me.Label10)
        Me.tpAssignments.Controls.Add(Me.lvAssignUsers)
        Me.tpAssignments.Location = New System.Drawing.Point(4, 24)
        Me.tpAssignments.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpAssignments.Name = "tpAssignments"
        Me.tpAssignments.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpAssignments.Size = New System.Drawing.Size(864, 215)
        Me.tpAssignments.TabIndex = 4
        Me.tpAssignments.Text = "Assign Users"
        '
        'cbSelectAllAssignedUsers
        '
        Me.cbSelectAllAssignedUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbSelectAllAssignedUsers.AutoSize = True
        Me.cbSelectAllAssignedUsers.Location = New System.Drawing.Point(10, 192)
        Me.cbSelectAllAssignedUsers.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbSelectAllAssignedUsers.Name = "cbSelectAllAssignedUsers"
        Me.cbSelectAllAssignedUsers.Size = New System.Drawing.Size(74, 19)
        Me.cbSelectAllAssignedUsers.TabIndex = 22
        Me.cbSelectAllAssignedUsers.Text = "Select All"
        Me.cbSelectAllAssignedUsers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSelectAllAssignedUsers.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.Location = New System.Drawing.Point(535, 7)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(271, 202)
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
        Me.lvAssignUsers.HideSelection = False
        Me.lvAssignUsers.Location = New System.Drawing.Point(4, 7)
        Me.lvAssignUsers.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lvAssignUsers.Name = "lvAssignUsers"
        Me.lvAssignUsers.Size = New System.Drawing.Size(523, 180)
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
        Me.tpHours.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpHours.Location = New System.Drawing.Point(4, 24)
        Me.tpHours.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpHours.Name = "tpHours"
        Me.tpHours.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpHours.Size = New System.Drawing.Size(864, 215)
        Me.tpHours.TabIndex = 3
        Me.tpHours.Text = "Hours"
        '
        'dgvJobHours
        '
        Me.dgvJobHours.AllowUserToResizeRows = False
        Me.dgvJobHours.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJobHours.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ddlJobHoursUsers, Me.ClockOnTime, Me.ClockOffTime, Me.TotalHours})
        Me.dgvJobHours.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvJobHours.Location = New System.Drawing.Point(4, 3)
        Me.dgvJobHours.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dgvJobHours.Name = "dgvJobHours"
        Me.dgvJobHours.Size = New System.Drawing.Size(856, 178)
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "N2"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.TotalHours.DefaultCellStyle = DataGridViewCellStyle1
        Me.TotalHours.HeaderText = "Total Time"
        Me.TotalHours.Name = "TotalHours"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.lblTotalHours)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(4, 181)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(856, 31)
        Me.Panel3.TabIndex = 1
        '
        'lblTotalHours
        '
        Me.lblTotalHours.AutoSize = True
        Me.lblTotalHours.Location = New System.Drawing.Point(654, 9)
        Me.lblTotalHours.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTotalHours.Name = "lblTotalHours"
        Me.lblTotalHours.Size = New System.Drawing.Size(16, 15)
        Me.lblTotalHours.TabIndex = 1
        Me.lblTotalHours.Text = "..."
        Me.lblTotalHours.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tpBilling
        '
        Me.tpBilling.BackColor = System.Drawing.SystemColors.Control
        Me.tpBilling.Controls.Add(Me.PaymentPlansButton)
        Me.tpBilling.Controls.Add(Me.ddlTaxCalculationMode)
        Me.tpBilling.Controls.Add(Me.lblTaxCalculationMode)
        Me.tpBilling.Controls.Add(Me.lblPaymentHistory)
        Me.tpBilling.Controls.Add(Me.ddlPaymentTerms)
        Me.tpBilling.Controls.Add(Me.Label3)
        Me.tpBilling.Controls.Add(Me.cbInvoiced)
        Me.tpBilling.Controls.Add(Me.cbPaid)
        Me.tpBilling.Controls.Add(Me.lblDateOrdered)
        Me.tpBilling.Controls.Add(Me.Label12)
        Me.tpBilling.Controls.Add(Me.dgvPayments)
        Me.tpBilling.Controls.Add(Me.dtDateRaised)
        Me.tpBilling.Controls.Add(Me.dtDateOrdered)
        Me.tpBilling.Controls.Add(Me.dtDatePaid)
        Me.tpBilling.Controls.Add(Me.dtInvoiced)
        Me.tpBilling.Location = New System.Drawing.Point(4, 24)
        Me.tpBilling.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpBilling.Name = "tpBilling"
        Me.tpBilling.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpBilling.Size = New System.Drawing.Size(864, 215)
        Me.tpBilling.TabIndex = 5
        Me.tpBilling.Text = "Billing"
        '
        'PaymentPlansButton
        '
        Me.PaymentPlansButton.Enabled = False
        Me.PaymentPlansButton.Image = CType(resources.GetObject("PaymentPlansButton.Image"), System.Drawing.Image)
        Me.PaymentPlansButton.Location = New System.Drawing.Point(324, 51)
        Me.PaymentPlansButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PaymentPlansButton.Name = "PaymentPlansButton"
        Me.PaymentPlansButton.Size = New System.Drawing.Size(28, 25)
        Me.PaymentPlansButton.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.PaymentPlansButton, "View / Edit a Payment Plan for this order...")
        Me.PaymentPlansButton.UseVisualStyleBackColor = True
        '
        'ddlTaxCalculationMode
        '
        Me.ddlTaxCalculationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlTaxCalculationMode.FormattingEnabled = True
        Me.ddlTaxCalculationMode.Location = New System.Drawing.Point(519, 83)
        Me.ddlTaxCalculationMode.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ddlTaxCalculationMode.Name = "ddlTaxCalculationMode"
        Me.ddlTaxCalculationMode.Size = New System.Drawing.Size(228, 23)
        Me.ddlTaxCalculationMode.TabIndex = 32
        '
        'lblTaxCalculationMode
        '
        Me.lblTaxCalculationMode.AutoSize = True
        Me.lblTaxCalculationMode.Location = New System.Drawing.Point(374, 87)
        Me.lblTaxCalculationMode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTaxCalculationMode.Name = "lblTaxCalculationMode"
        Me.lblTaxCalculationMode.Size = New System.Drawing.Size(123, 15)
        Me.lblTaxCalculationMode.TabIndex = 31
        Me.lblTaxCalculationMode.Text = "VAT Calculation Mode"
        '
        'lblPaymentHistory
        '
        Me.lblPaymentHistory.AutoSize = True
        Me.lblPaymentHistory.Location = New System.Drawing.Point(8, 121)
        Me.lblPaymentHistory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPaymentHistory.Name = "lblPaymentHistory"
        Me.lblPaymentHistory.Size = New System.Drawing.Size(95, 15)
        Me.lblPaymentHistory.TabIndex = 30
        Me.lblPaymentHistory.Text = "Payment History"
        '
        'ddlPaymentTerms
        '
        Me.ddlPaymentTerms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentTerms.FormattingEnabled = True
        Me.ddlPaymentTerms.Location = New System.Drawing.Point(519, 52)
        Me.ddlPaymentTerms.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ddlPaymentTerms.Name = "ddlPaymentTerms"
        Me.ddlPaymentTerms.Size = New System.Drawing.Size(228, 23)
        Me.ddlPaymentTerms.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(410, 55)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 15)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Payment Terms"
        '
        'lblDateOrdered
        '
        Me.lblDateOrdered.AutoSize = True
        Me.lblDateOrdered.Location = New System.Drawing.Point(420, 25)
        Me.lblDateOrdered.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDateOrdered.Name = "lblDateOrdered"
        Me.lblDateOrdered.Size = New System.Drawing.Size(77, 15)
        Me.lblDateOrdered.TabIndex = 3
        Me.lblDateOrdered.Text = "Date Ordered"
        Me.ToolTip1.SetToolTip(Me.lblDateOrdered, resources.GetString("lblDateOrdered.ToolTip"))
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 25)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(68, 15)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Date Raised"
        Me.ToolTip1.SetToolTip(Me.Label12, "Date Raised is the date that this quote or order was created in Pelviria." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This field cannot be" &
                " edited.")
        '
        'dgvPayments
        '
        Me.dgvPayments.AllowUserToAddRows = False
        Me.dgvPayments.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgvPayments.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvPayments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPayments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPayments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PaymentId, Me.PaymentDate, Me.MoneyTotalOrder, Me.PaymentMethod, Me.AccountDescription, Me.TransactionRef, Me.Comments, Me.MoneyIn, Me.MoneyOut, Me.PaymentAccountId, Me.PaymentMethodId})
        Me.dgvPayments.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvPayments.Location = New System.Drawing.Point(8, 143)
        Me.dgvPayments.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dgvPayments.MultiSelect = False
        Me.dgvPayments.Name = "dgvPayments"
        Me.dgvPayments.ReadOnly = True
        Me.dgvPayments.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgvPayments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPayments.Size = New System.Drawing.Size(792, 66)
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
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "#,##0.00"
        Me.MoneyTotalOrder.DefaultCellStyle = DataGridViewCellStyle3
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
        'dtDateRaised
        '
        Me.dtDateRaised.CalendarFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDateRaised.Enabled = False
        Me.dtDateRaised.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDateRaised.Location = New System.Drawing.Point(124, 22)
        Me.dtDateRaised.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtDateRaised.Name = "dtDateRaised"
        Me.dtDateRaised.NullValue = ""
        Me.dtDateRaised.Size = New System.Drawing.Size(228, 23)
        Me.dtDateRaised.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.dtDateRaised, "Date Raised is the date that this quote or order was created in Pelviria." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This field cannot be" &
                " edited.")
        Me.dtDateRaised.Value = Nothing
        '
        'dtDateOrdered
        '
        Me.dtDateOrdered.CalendarFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDateOrdered.Enabled = False
        Me.dtDateOrdered.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDateOrdered.Location = New System.Drawing.Point(519, 22)
        Me.dtDateOrdered.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtDateOrdered.Name = "dtDateOrdered"
        Me.dtDateOrdered.NullValue = ""
        Me.dtDateOrdered.SetNowDateOnFocus = True
        Me.dtDateOrdered.Size = New System.Drawing.Size(228, 23)
        Me.dtDateOrdered.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.dtDateOrdered, resources.GetString("dtDateOrdered.ToolTip"))
        Me.dtDateOrdered.Value = Nothing
        '
        'dtDatePaid
        '
        Me.dtDatePaid.CalendarFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDatePaid.Enabled = False
        Me.dtDatePaid.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtDatePaid.Location = New System.Drawing.Point(124, 84)
        Me.dtDatePaid.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtDatePaid.Name = "dtDatePaid"
        Me.dtDatePaid.NullValue = ""
        Me.dtDatePaid.Size = New System.Drawing.Size(228, 23)
        Me.dtDatePaid.TabIndex = 26
        Me.dtDatePaid.Value = Nothing
        '
        'dtInvoiced
        '
        Me.dtInvoiced.CalendarFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtInvoiced.Enabled = False
        Me.dtInvoiced.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtInvoiced.Location = New System.Drawing.Point(124, 52)
        Me.dtInvoiced.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtInvoiced.Name = "dtInvoiced"
        Me.dtInvoiced.NullValue = ""
        Me.dtInvoiced.Size = New System.Drawing.Size(193, 23)
        Me.dtInvoiced.TabIndex = 26
        Me.dtInvoiced.Value = Nothing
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
        'cxmOrderElements
        '
        Me.cxmOrderElements.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cxmDeleteProduct})
        Me.cxmOrderElements.Name = "cxmOrderElements"
        Me.cxmOrderElements.Size = New System.Drawing.Size(215, 26)
        '
        'cxmDeleteProduct
        '
        Me.cxmDeleteProduct.Image = My.Resources.Resources.delete
        Me.cxmDeleteProduct.Name = "cxmDeleteProduct"
        Me.cxmDeleteProduct.Size = New System.Drawing.Size(214, 22)
        Me.cxmDeleteProduct.Text = "Delete Product from &Order"
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Nothing
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "SelectOrderHours"
        '
        'pnOrder
        '
        Me.pnOrder.Controls.Add(Me.txtCustomerRef)
        Me.pnOrder.Controls.Add(Me.Label16)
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
        Me.pnOrder.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnOrder.Location = New System.Drawing.Point(0, 26)
        Me.pnOrder.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnOrder.Name = "pnOrder"
        Me.pnOrder.Size = New System.Drawing.Size(884, 80)
        Me.pnOrder.TabIndex = 1
        '
        'txtCustomerRef
        '
        Me.txtCustomerRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomerRef.Location = New System.Drawing.Point(725, 47)
        Me.txtCustomerRef.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtCustomerRef.MaxLength = 50
        Me.txtCustomerRef.Name = "txtCustomerRef"
        Me.txtCustomerRef.Size = New System.Drawing.Size(148, 23)
        Me.txtCustomerRef.TabIndex = 13
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.Location = New System.Drawing.Point(637, 50)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(83, 18)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "Customer Ref."
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCommentsCharsLeft
        '
        Me.lblCommentsCharsLeft.AutoSize = True
        Me.lblCommentsCharsLeft.Enabled = False
        Me.lblCommentsCharsLeft.ForeColor = System.Drawing.Color.Red
        Me.lblCommentsCharsLeft.Location = New System.Drawing.Point(454, 50)
        Me.lblCommentsCharsLeft.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCommentsCharsLeft.Name = "lblCommentsCharsLeft"
        Me.lblCommentsCharsLeft.Size = New System.Drawing.Size(78, 15)
        Me.lblCommentsCharsLeft.TabIndex = 0
        Me.lblCommentsCharsLeft.Text = "50 Chars Max"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(228, 16)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 15)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Order Type"
        '
        'cbxOrderTypes
        '
        Me.cbxOrderTypes.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cbxOrderTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrderTypes.DropDownWidth = 150
        Me.cbxOrderTypes.FormattingEnabled = True
        Me.cbxOrderTypes.Location = New System.Drawing.Point(295, 12)
        Me.cbxOrderTypes.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbxOrderTypes.Name = "cbxOrderTypes"
        Me.cbxOrderTypes.Size = New System.Drawing.Size(156, 24)
        Me.cbxOrderTypes.TabIndex = 6
        '
        'txtSKU
        '
        Me.txtSKU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSKU.Location = New System.Drawing.Point(725, 13)
        Me.txtSKU.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtSKU.Name = "txtSKU"
        Me.txtSKU.Size = New System.Drawing.Size(116, 23)
        Me.txtSKU.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Location = New System.Drawing.Point(582, 16)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(138, 18)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Add Product by SKU"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbxStatus
        '
        Me.cbxStatus.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cbxStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxStatus.DropDownWidth = 150
        Me.cbxStatus.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxStatus.Location = New System.Drawing.Point(74, 12)
        Me.cbxStatus.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbxStatus.Name = "cbxStatus"
        Me.cbxStatus.Size = New System.Drawing.Size(145, 24)
        Me.cbxStatus.TabIndex = 5
        '
        'btnAddBySKU
        '
        Me.btnAddBySKU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddBySKU.Image = CType(resources.GetObject("btnAddBySKU.Image"), System.Drawing.Image)
        Me.btnAddBySKU.Location = New System.Drawing.Point(847, 11)
        Me.btnAddBySKU.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnAddBySKU.Name = "btnAddBySKU"
        Me.btnAddBySKU.Size = New System.Drawing.Size(27, 27)
        Me.btnAddBySKU.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnAddBySKU, "Add item to order by SKU")
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Location = New System.Drawing.Point(0, 25)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(884, 1)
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
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewCustomersToolStripButton, Me.tsbViewCustomers, Me.tsbViewCustomer, Me.ToolStripSeparator8, Me.tsbViewStock, Me.tsbProductSearch, Me.tsbRefreshStockLevels, Me.ToolStripSeparator1, Me.tsbEditLineItemComments, Me.tsbAddInternalNote, Me.tsbDeleteProduct, Me.tsbViewAllocations, Me.ToolStripSeparator2, Me.tsbPriceCalculator, Me.tsbShowProfit, Me.tsbTakeMonies, Me.tsbDiscount, Me.tsbPaymentPlan, Me.ToolStripSeparator9, Me.ToolStripDropDownButton2, Me.ToolStripSeparator3, Me.tsddbPrint, Me.ToolStripSeparator7, Me.tsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(884, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ViewCustomersToolStripButton
        '
        Me.ViewCustomersToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ViewCustomersToolStripButton.Image = CType(resources.GetObject("ViewCustomersToolStripButton.Image"), System.Drawing.Image)
        Me.ViewCustomersToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ViewCustomersToolStripButton.Name = "ViewCustomersToolStripButton"
        Me.ViewCustomersToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ViewCustomersToolStripButton.Text = "ToolStripButton1"
        Me.ViewCustomersToolStripButton.ToolTipText = "View Customers..."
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
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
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
        'tsbDiscount
        '
        Me.tsbDiscount.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDiscount.Image = CType(resources.GetObject("tsbDiscount.Image"), System.Drawing.Image)
        Me.tsbDiscount.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDiscount.Name = "tsbDiscount"
        Me.tsbDiscount.Size = New System.Drawing.Size(23, 22)
        Me.tsbDiscount.Text = "Show / Hide Discount Items"
        Me.tsbDiscount.ToolTipText = "View / edit order discounts and loyalty points..."
        '
        'tsbPaymentPlan
        '
        Me.tsbPaymentPlan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPaymentPlan.Image = CType(resources.GetObject("tsbPaymentPlan.Image"), System.Drawing.Image)
        Me.tsbPaymentPlan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPaymentPlan.Name = "tsbPaymentPlan"
        Me.tsbPaymentPlan.Size = New System.Drawing.Size(23, 22)
        Me.tsbPaymentPlan.Text = "tsbPaymentPlan"
        Me.tsbPaymentPlan.ToolTipText = "View / Edit a Payment Plan for this order..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoStockControlToolStripMenuItem, Me.EnableAutoPurchaseMenuItem})
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(108, 22)
        Me.ToolStripDropDownButton2.Text = "Stock Control"
        '
        'AutoStockControlToolStripMenuItem
        '
        Me.AutoStockControlToolStripMenuItem.Image = CType(resources.GetObject("AutoStockControlToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AutoStockControlToolStripMenuItem.Name = "AutoStockControlToolStripMenuItem"
        Me.AutoStockControlToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.AutoStockControlToolStripMenuItem.Text = "Do Auto Stock Control..."
        '
        'EnableAutoPurchaseMenuItem
        '
        Me.EnableAutoPurchaseMenuItem.Name = "EnableAutoPurchaseMenuItem"
        Me.EnableAutoPurchaseMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.EnableAutoPurchaseMenuItem.Text = "Enable Auto Purchase"
        Me.EnableAutoPurchaseMenuItem.ToolTipText = "Enabling auto purchasing for this order allows the auto stock control system to automatically add out of stock  products for this order  to purchases."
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
        'timCharsLeftWarning
        '
        Me.timCharsLeftWarning.Interval = 400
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
        'DsOrderHours
        '
        Me.DsOrderHours.DataSetName = "dsOrderHours"
        Me.DsOrderHours.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DsOrderTypesLookup2
        '
        Me.DsOrderTypesLookup2.DataSetName = "dsOrderTypesLookup2"
        Me.DsOrderTypesLookup2.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        'hardHatImageList
        '
        Me.hardHatImageList.ImageStream = CType(resources.GetObject("hardHatImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.hardHatImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.hardHatImageList.Images.SetKeyName(0, "hardhat.png")
        '
        'OrderForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 501)
        Me.Controls.Add(Me.pnItems)
        Me.Controls.Add(Me.pnOrder)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnFooter)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MinimumSize = New System.Drawing.Size(835, 509)
        Me.Name = "OrderForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " "
        Me.pnFooter.ResumeLayout(False)
        Me.pnFooter.PerformLayout()
        CType(Me.imgHardHat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnCustomer.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnItems.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpOrderDetails.ResumeLayout(False)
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
        Me.cxmOrderElements.ResumeLayout(False)
        Me.pnOrder.ResumeLayout(False)
        Me.pnOrder.PerformLayout()
        CType(Me.DataView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DsOrderHours, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsOrderTypesLookup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OrderTypesBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
