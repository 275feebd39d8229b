Partial Class frmPurchase
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurchase))
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnFooter = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnSupplier = New System.Windows.Forms.Panel()
        Me.btnSupplier = New System.Windows.Forms.Button()
        Me.lnkSupplierEmail = New System.Windows.Forms.LinkLabel()
        Me.lblSupplier = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtVAT = New System.Windows.Forms.TextBox()
        Me.lblSubTotalTag = New System.Windows.Forms.Label()
        Me.lblVATTag = New System.Windows.Forms.Label()
        Me.lblTotalTag = New System.Windows.Forms.Label()
        Me.lblSubTotal = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.pnItems = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpPurchaseItems = New System.Windows.Forms.TabPage()
        Me.lblAddItems = New System.Windows.Forms.Label()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        Me.tpNotesToSupplier = New System.Windows.Forms.TabPage()
        Me.txtNotesToSupplier = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tpInternalNotes = New System.Windows.Forms.TabPage()
        Me.pnAddInternalNote = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtInternalNotes = New System.Windows.Forms.TextBox()
        Me.tpDocuments = New System.Windows.Forms.TabPage()
        Me.tpAssignUsers = New System.Windows.Forms.TabPage()
        Me.cbSelectAllAssignedUsers = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lvAssignUsers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpSchedule = New System.Windows.Forms.TabPage()
        Me.pnTaskScheduler = New System.Windows.Forms.Panel()
        Me.dtDateReceived = New AquilaCSharpControls.NullableDateTimePicker()
        Me.dtDateExpected = New AquilaCSharpControls.NullableDateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dtDateRequired = New AquilaCSharpControls.NullableDateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dtDateOrdered = New AquilaCSharpControls.NullableDateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtDateCreated = New AquilaCSharpControls.NullableDateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.tpSerialNumbers = New System.Windows.Forms.TabPage()
        Me.txtSerialNumbers = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tpPayment = New System.Windows.Forms.TabPage()
        Me.lblPaymentHistory = New System.Windows.Forms.Label()
        Me.dgvPayments = New System.Windows.Forms.DataGridView()
        Me.PaymentId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MoneyTotalPurchase = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentMethod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AccountDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransactionRef = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Comments = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MoneyIn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MoneyOut = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentAccountId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentMethodId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dtDatePaid = New AquilaCSharpControls.NullableDateTimePicker()
        Me.cbxPaymentTerms = New System.Windows.Forms.ComboBox()
        Me.txtSupplierInvoiceNo = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbxPurchaseTypes = New System.Windows.Forms.ComboBox()
        Me.lblDatePaid = New System.Windows.Forms.Label()
        Me.dtSupplierInvoiceDate = New AquilaCSharpControls.NullableDateTimePicker()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.dtDatePaymentDue = New AquilaCSharpControls.NullableDateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbPaid = New System.Windows.Forms.CheckBox()
        Me.imgTabs = New System.Windows.Forms.ImageList(Me.components)
        Me.PurchaseDetailsIdD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PurchaseId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OurSku = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OurOrderNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SupplierSku = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PriceEach = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VAT = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.VatRate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VatId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Received = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.pnOrder = New System.Windows.Forms.Panel()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.txtSupplierRef = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblCommentsCharsLeft = New System.Windows.Forms.Label()
        Me.cbxStatus = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbViewSuppliers = New System.Windows.Forms.ToolStripButton()
        Me.tsbViewSupplier = New System.Windows.Forms.ToolStripButton()
        Me.tsbViewStock = New System.Windows.Forms.ToolStripButton()
        Me.tsbProductSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAddInternalNote = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPayMonies = New System.Windows.Forms.ToolStripButton()
        Me.tssepPaymonies = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddbPrint = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.timCharsLeftWarning = New System.Windows.Forms.Timer(Me.components)
        Me.Label21 = New System.Windows.Forms.Label()
        Me.pnFooter.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnSupplier.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnItems.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpPurchaseItems.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpNotesToSupplier.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.tpInternalNotes.SuspendLayout()
        Me.pnAddInternalNote.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAssignUsers.SuspendLayout()
        Me.tpSchedule.SuspendLayout()
        Me.tpSerialNumbers.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tpPayment.SuspendLayout()
        CType(Me.dgvPayments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnOrder.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Status"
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
        Me.pnFooter.CausesValidation = False
        Me.pnFooter.Controls.Add(Me.btnCancel)
        Me.pnFooter.Controls.Add(Me.btnOk)
        Me.pnFooter.Controls.Add(Me.btnApply)
        Me.pnFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnFooter.Location = New System.Drawing.Point(0, 451)
        Me.pnFooter.Name = "pnFooter"
        Me.pnFooter.Size = New System.Drawing.Size(686, 32)
        Me.pnFooter.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(610, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 32
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(451, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 30
        Me.btnOk.Text = "&Ok"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(531, 6)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 31
        Me.btnApply.Text = "&Apply"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 363)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(686, 88)
        Me.Panel1.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnSupplier)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(468, 78)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Supplier"
        '
        'pnSupplier
        '
        Me.pnSupplier.AllowDrop = True
        Me.pnSupplier.Controls.Add(Me.btnSupplier)
        Me.pnSupplier.Controls.Add(Me.lnkSupplierEmail)
        Me.pnSupplier.Controls.Add(Me.lblSupplier)
        Me.pnSupplier.Controls.Add(Me.Label7)
        Me.pnSupplier.Controls.Add(Me.Label8)
        Me.pnSupplier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnSupplier.Location = New System.Drawing.Point(3, 16)
        Me.pnSupplier.Name = "pnSupplier"
        Me.pnSupplier.Size = New System.Drawing.Size(462, 59)
        Me.pnSupplier.TabIndex = 0
        '
        'btnSupplier
        '
        Me.btnSupplier.Image = CType(resources.GetObject("btnSupplier.Image"), System.Drawing.Image)
        Me.btnSupplier.Location = New System.Drawing.Point(8, 8)
        Me.btnSupplier.Name = "btnSupplier"
        Me.btnSupplier.Size = New System.Drawing.Size(24, 24)
        Me.btnSupplier.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.btnSupplier, "Click to view supplier details...")
        '
        'lnkSupplierEmail
        '
        Me.lnkSupplierEmail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lnkSupplierEmail.Location = New System.Drawing.Point(104, 32)
        Me.lnkSupplierEmail.Name = "lnkSupplierEmail"
        Me.lnkSupplierEmail.Size = New System.Drawing.Size(328, 16)
        Me.lnkSupplierEmail.TabIndex = 29
        Me.lnkSupplierEmail.TabStop = True
        Me.lnkSupplierEmail.Text = "none-selected"
        '
        'lblSupplier
        '
        Me.lblSupplier.Location = New System.Drawing.Point(104, 8)
        Me.lblSupplier.Name = "lblSupplier"
        Me.lblSupplier.Size = New System.Drawing.Size(328, 16)
        Me.lblSupplier.TabIndex = 0
        Me.lblSupplier.Text = "Drag a supplier here to select them..."
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(40, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Supplier"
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
        Me.Panel2.Controls.Add(Me.txtVAT)
        Me.Panel2.Controls.Add(Me.lblSubTotalTag)
        Me.Panel2.Controls.Add(Me.lblVATTag)
        Me.Panel2.Controls.Add(Me.lblTotalTag)
        Me.Panel2.Controls.Add(Me.lblSubTotal)
        Me.Panel2.Controls.Add(Me.lblTotal)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(473, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(208, 78)
        Me.Panel2.TabIndex = 2
        '
        'txtVAT
        '
        Me.txtVAT.Location = New System.Drawing.Point(122, 29)
        Me.txtVAT.Name = "txtVAT"
        Me.txtVAT.Size = New System.Drawing.Size(69, 20)
        Me.txtVAT.TabIndex = 1
        Me.txtVAT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSubTotalTag
        '
        Me.lblSubTotalTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTotalTag.Location = New System.Drawing.Point(24, 8)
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
        Me.lblTotalTag.Location = New System.Drawing.Point(24, 52)
        Me.lblTotalTag.Name = "lblTotalTag"
        Me.lblTotalTag.Size = New System.Drawing.Size(72, 16)
        Me.lblTotalTag.TabIndex = 0
        Me.lblTotalTag.Text = "Total"
        Me.lblTotalTag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSubTotal
        '
        Me.lblSubTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubTotal.Location = New System.Drawing.Point(120, 8)
        Me.lblSubTotal.Name = "lblSubTotal"
        Me.lblSubTotal.Size = New System.Drawing.Size(72, 16)
        Me.lblSubTotal.TabIndex = 0
        Me.lblSubTotal.Text = "0.00"
        Me.lblSubTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.Location = New System.Drawing.Point(120, 52)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(72, 16)
        Me.lblTotal.TabIndex = 0
        Me.lblTotal.Text = "0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnItems
        '
        Me.pnItems.Controls.Add(Me.TabControl1)
        Me.pnItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnItems.Location = New System.Drawing.Point(0, 95)
        Me.pnItems.Name = "pnItems"
        Me.pnItems.Padding = New System.Windows.Forms.Padding(5)
        Me.pnItems.Size = New System.Drawing.Size(686, 268)
        Me.pnItems.TabIndex = 2
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpPurchaseItems)
        Me.TabControl1.Controls.Add(Me.tpNotesToSupplier)
        Me.TabControl1.Controls.Add(Me.tpInternalNotes)
        Me.TabControl1.Controls.Add(Me.tpDocuments)
        Me.TabControl1.Controls.Add(Me.tpAssignUsers)
        Me.TabControl1.Controls.Add(Me.tpSchedule)
        Me.TabControl1.Controls.Add(Me.tpSerialNumbers)
        Me.TabControl1.Controls.Add(Me.tpPayment)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ImageList = Me.imgTabs
        Me.TabControl1.Location = New System.Drawing.Point(5, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(676, 258)
        Me.TabControl1.TabIndex = 10
        '
        'tpPurchaseItems
        '
        Me.tpPurchaseItems.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchaseItems.Controls.Add(Me.lblAddItems)
        Me.tpPurchaseItems.Controls.Add(Me.DataGrid1)
        Me.tpPurchaseItems.Location = New System.Drawing.Point(4, 23)
        Me.tpPurchaseItems.Name = "tpPurchaseItems"
        Me.tpPurchaseItems.Size = New System.Drawing.Size(668, 231)
        Me.tpPurchaseItems.TabIndex = 0
        Me.tpPurchaseItems.Text = "Items to Purchase"
        '
        'lblAddItems
        '
        Me.lblAddItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddItems.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.lblAddItems.ForeColor = System.Drawing.Color.White
        Me.lblAddItems.Location = New System.Drawing.Point(159, 73)
        Me.lblAddItems.Name = "lblAddItems"
        Me.lblAddItems.Size = New System.Drawing.Size(351, 128)
        Me.lblAddItems.TabIndex = 12
        Me.lblAddItems.Text = "As well as entering items directly into this purchase " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you can drag products he" &
    "re from the products window."
        Me.lblAddItems.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowDrop = True
        Me.DataGrid1.AllowUserToResizeRows = False
        DataGridViewCellStyle49.BackColor = System.Drawing.Color.Honeydew
        Me.DataGrid1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle49
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGrid1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.DataGrid1.Location = New System.Drawing.Point(0, 0)
        Me.DataGrid1.MultiSelect = False
        Me.DataGrid1.Name = "DataGrid1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGrid1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DataGrid1.RowTemplate.Height = 20
        Me.DataGrid1.Size = New System.Drawing.Size(668, 231)
        Me.DataGrid1.TabIndex = 11
        '
        'tpNotesToSupplier
        '
        Me.tpNotesToSupplier.BackColor = System.Drawing.SystemColors.Control
        Me.tpNotesToSupplier.Controls.Add(Me.txtNotesToSupplier)
        Me.tpNotesToSupplier.Controls.Add(Me.Panel4)
        Me.tpNotesToSupplier.Location = New System.Drawing.Point(4, 23)
        Me.tpNotesToSupplier.Name = "tpNotesToSupplier"
        Me.tpNotesToSupplier.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNotesToSupplier.Size = New System.Drawing.Size(668, 231)
        Me.tpNotesToSupplier.TabIndex = 7
        Me.tpNotesToSupplier.Text = "Notes To Supplier"
        '
        'txtNotesToSupplier
        '
        Me.txtNotesToSupplier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotesToSupplier.Location = New System.Drawing.Point(3, 3)
        Me.txtNotesToSupplier.Multiline = True
        Me.txtNotesToSupplier.Name = "txtNotesToSupplier"
        Me.txtNotesToSupplier.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotesToSupplier.Size = New System.Drawing.Size(378, 225)
        Me.txtNotesToSupplier.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(381, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(284, 225)
        Me.Panel4.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.Location = New System.Drawing.Point(0, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(284, 225)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Here you can add a brief note for the supplier of this purchase." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The notes " &
    "you enter here will print on purchase orders so that they can be read by your sup" &
    "plier."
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
        Me.tpInternalNotes.Size = New System.Drawing.Size(668, 231)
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
        Me.pnAddInternalNote.Size = New System.Drawing.Size(668, 231)
        Me.pnAddInternalNote.TabIndex = 15
        '
        'Panel5
        '
        Me.Panel5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel5.Controls.Add(Me.Label19)
        Me.Panel5.Controls.Add(Me.PictureBox1)
        Me.Panel5.Controls.Add(Me.Label20)
        Me.Panel5.Location = New System.Drawing.Point(105, 97)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(432, 29)
        Me.Panel5.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(0, 6)
        Me.Label19.MinimumSize = New System.Drawing.Size(200, 13)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(200, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Click the Add Internal Note button above"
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
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(227, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(191, 13)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "to add an internal note to this purchase"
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
        Me.txtInternalNotes.Size = New System.Drawing.Size(668, 231)
        Me.txtInternalNotes.TabIndex = 12
        '
        'tpDocuments
        '
        Me.tpDocuments.BackColor = System.Drawing.SystemColors.Control
        Me.tpDocuments.Location = New System.Drawing.Point(4, 23)
        Me.tpDocuments.Name = "tpDocuments"
        Me.tpDocuments.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDocuments.Size = New System.Drawing.Size(668, 231)
        Me.tpDocuments.TabIndex = 9
        Me.tpDocuments.Text = "Documents"
        '
        'tpAssignUsers
        '
        Me.tpAssignUsers.BackColor = System.Drawing.SystemColors.Control
        Me.tpAssignUsers.Controls.Add(Me.cbSelectAllAssignedUsers)
        Me.tpAssignUsers.Controls.Add(Me.Label18)
        Me.tpAssignUsers.Controls.Add(Me.lvAssignUsers)
        Me.tpAssignUsers.Location = New System.Drawing.Point(4, 23)
        Me.tpAssignUsers.Name = "tpAssignUsers"
        Me.tpAssignUsers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAssignUsers.Size = New System.Drawing.Size(668, 231)
        Me.tpAssignUsers.TabIndex = 8
        Me.tpAssignUsers.Text = "Assign Users"
        '
        'cbSelectAllAssignedUsers
        '
        Me.cbSelectAllAssignedUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSelectAllAssignedUsers.AutoSize = True
        Me.cbSelectAllAssignedUsers.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSelectAllAssignedUsers.Location = New System.Drawing.Point(391, 211)
        Me.cbSelectAllAssignedUsers.Name = "cbSelectAllAssignedUsers"
        Me.cbSelectAllAssignedUsers.Size = New System.Drawing.Size(70, 17)
        Me.cbSelectAllAssignedUsers.TabIndex = 25
        Me.cbSelectAllAssignedUsers.Text = "Select All"
        Me.cbSelectAllAssignedUsers.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.Location = New System.Drawing.Point(467, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(195, 221)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = resources.GetString("Label18.Text")
        '
        'lvAssignUsers
        '
        Me.lvAssignUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvAssignUsers.CheckBoxes = True
        Me.lvAssignUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvAssignUsers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvAssignUsers.Location = New System.Drawing.Point(9, 7)
        Me.lvAssignUsers.Name = "lvAssignUsers"
        Me.lvAssignUsers.Size = New System.Drawing.Size(452, 201)
        Me.lvAssignUsers.TabIndex = 26
        Me.lvAssignUsers.UseCompatibleStateImageBehavior = False
        Me.lvAssignUsers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 590
        '
        'tpSchedule
        '
        Me.tpSchedule.BackColor = System.Drawing.SystemColors.Control
        Me.tpSchedule.Controls.Add(Me.Label21)
        Me.tpSchedule.Controls.Add(Me.pnTaskScheduler)
        Me.tpSchedule.Controls.Add(Me.dtDateReceived)
        Me.tpSchedule.Controls.Add(Me.dtDateExpected)
        Me.tpSchedule.Controls.Add(Me.Label12)
        Me.tpSchedule.Controls.Add(Me.dtDateRequired)
        Me.tpSchedule.Controls.Add(Me.Label10)
        Me.tpSchedule.Controls.Add(Me.dtDateOrdered)
        Me.tpSchedule.Controls.Add(Me.Label5)
        Me.tpSchedule.Controls.Add(Me.dtDateCreated)
        Me.tpSchedule.Controls.Add(Me.Label4)
        Me.tpSchedule.Controls.Add(Me.lblDate)
        Me.tpSchedule.Location = New System.Drawing.Point(4, 23)
        Me.tpSchedule.Name = "tpSchedule"
        Me.tpSchedule.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSchedule.Size = New System.Drawing.Size(668, 231)
        Me.tpSchedule.TabIndex = 2
        Me.tpSchedule.Text = "Schedule"
        '
        'pnTaskScheduler
        '
        Me.pnTaskScheduler.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTaskScheduler.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnTaskScheduler.Location = New System.Drawing.Point(3, 139)
        Me.pnTaskScheduler.Name = "pnTaskScheduler"
        Me.pnTaskScheduler.Size = New System.Drawing.Size(662, 93)
        Me.pnTaskScheduler.TabIndex = 16
        '
        'dtDateReceived
        '
        Me.dtDateReceived.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateReceived.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateReceived.Location = New System.Drawing.Point(118, 83)
        Me.dtDateReceived.Name = "dtDateReceived"
        Me.dtDateReceived.NullValue = ""
        Me.dtDateReceived.Size = New System.Drawing.Size(196, 20)
        Me.dtDateReceived.TabIndex = 15
        Me.dtDateReceived.Value = Nothing
        '
        'dtDateExpected
        '
        Me.dtDateExpected.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateExpected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateExpected.Location = New System.Drawing.Point(414, 49)
        Me.dtDateExpected.Name = "dtDateExpected"
        Me.dtDateExpected.Size = New System.Drawing.Size(196, 20)
        Me.dtDateExpected.TabIndex = 15
        Me.dtDateExpected.Value = Nothing
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(37, 86)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Received on"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtDateRequired
        '
        Me.dtDateRequired.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateRequired.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateRequired.Location = New System.Drawing.Point(414, 16)
        Me.dtDateRequired.Name = "dtDateRequired"
        Me.dtDateRequired.Size = New System.Drawing.Size(196, 20)
        Me.dtDateRequired.TabIndex = 15
        Me.dtDateRequired.Value = Nothing
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(333, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Expected on"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtDateOrdered
        '
        Me.dtDateOrdered.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateOrdered.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateOrdered.Location = New System.Drawing.Point(118, 49)
        Me.dtDateOrdered.Name = "dtDateOrdered"
        Me.dtDateOrdered.Size = New System.Drawing.Size(196, 20)
        Me.dtDateOrdered.TabIndex = 15
        Me.dtDateOrdered.Value = Nothing
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(333, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Required by"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtDateCreated
        '
        Me.dtDateCreated.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateCreated.Enabled = False
        Me.dtDateCreated.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDateCreated.Location = New System.Drawing.Point(118, 16)
        Me.dtDateCreated.Name = "dtDateCreated"
        Me.dtDateCreated.NullValue = ""
        Me.dtDateCreated.Size = New System.Drawing.Size(196, 20)
        Me.dtDateCreated.TabIndex = 15
        Me.dtDateCreated.Value = Nothing
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(37, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Ordered on"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(37, 18)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(70, 13)
        Me.lblDate.TabIndex = 3
        Me.lblDate.Text = "Created on"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tpSerialNumbers
        '
        Me.tpSerialNumbers.BackColor = System.Drawing.SystemColors.Control
        Me.tpSerialNumbers.Controls.Add(Me.txtSerialNumbers)
        Me.tpSerialNumbers.Controls.Add(Me.Panel3)
        Me.tpSerialNumbers.Location = New System.Drawing.Point(4, 23)
        Me.tpSerialNumbers.Name = "tpSerialNumbers"
        Me.tpSerialNumbers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSerialNumbers.Size = New System.Drawing.Size(668, 231)
        Me.tpSerialNumbers.TabIndex = 6
        Me.tpSerialNumbers.Text = "Serial Numbers"
        '
        'txtSerialNumbers
        '
        Me.txtSerialNumbers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSerialNumbers.Location = New System.Drawing.Point(3, 3)
        Me.txtSerialNumbers.Multiline = True
        Me.txtSerialNumbers.Name = "txtSerialNumbers"
        Me.txtSerialNumbers.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSerialNumbers.Size = New System.Drawing.Size(378, 225)
        Me.txtSerialNumbers.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(381, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(284, 225)
        Me.Panel3.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(7, 2)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(268, 148)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = resources.GetString("Label14.Text")
        '
        'tpPayment
        '
        Me.tpPayment.BackColor = System.Drawing.SystemColors.Control
        Me.tpPayment.Controls.Add(Me.lblPaymentHistory)
        Me.tpPayment.Controls.Add(Me.dgvPayments)
        Me.tpPayment.Controls.Add(Me.dtDatePaid)
        Me.tpPayment.Controls.Add(Me.cbxPaymentTerms)
        Me.tpPayment.Controls.Add(Me.txtSupplierInvoiceNo)
        Me.tpPayment.Controls.Add(Me.Label11)
        Me.tpPayment.Controls.Add(Me.Label15)
        Me.tpPayment.Controls.Add(Me.cbxPurchaseTypes)
        Me.tpPayment.Controls.Add(Me.lblDatePaid)
        Me.tpPayment.Controls.Add(Me.dtSupplierInvoiceDate)
        Me.tpPayment.Controls.Add(Me.Label16)
        Me.tpPayment.Controls.Add(Me.dtDatePaymentDue)
        Me.tpPayment.Controls.Add(Me.Label13)
        Me.tpPayment.Controls.Add(Me.Label3)
        Me.tpPayment.Controls.Add(Me.cbPaid)
        Me.tpPayment.Location = New System.Drawing.Point(4, 23)
        Me.tpPayment.Name = "tpPayment"
        Me.tpPayment.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPayment.Size = New System.Drawing.Size(668, 231)
        Me.tpPayment.TabIndex = 5
        Me.tpPayment.Text = "Payment"
        '
        'lblPaymentHistory
        '
        Me.lblPaymentHistory.AutoSize = True
        Me.lblPaymentHistory.Location = New System.Drawing.Point(6, 143)
        Me.lblPaymentHistory.Name = "lblPaymentHistory"
        Me.lblPaymentHistory.Size = New System.Drawing.Size(83, 13)
        Me.lblPaymentHistory.TabIndex = 36
        Me.lblPaymentHistory.Text = "Payment History"
        '
        'dgvPayments
        '
        Me.dgvPayments.AllowUserToAddRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgvPayments.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvPayments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPayments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvPayments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPayments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PaymentId, Me.PaymentDate, Me.MoneyTotalPurchase, Me.PaymentMethod, Me.AccountDescription, Me.TransactionRef, Me.Comments, Me.MoneyIn, Me.MoneyOut, Me.PaymentAccountId, Me.PaymentMethodId})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPayments.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgvPayments.Location = New System.Drawing.Point(7, 159)
        Me.dgvPayments.Name = "dgvPayments"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPayments.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvPayments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPayments.Size = New System.Drawing.Size(655, 66)
        Me.dgvPayments.TabIndex = 35
        '
        'PaymentId
        '
        Me.PaymentId.DataPropertyName = "PaymentId"
        Me.PaymentId.HeaderText = "PaymentId"
        Me.PaymentId.Name = "PaymentId"
        Me.PaymentId.Visible = False
        '
        'PaymentDate
        '
        Me.PaymentDate.DataPropertyName = "PaymentDate"
        Me.PaymentDate.HeaderText = "Date"
        Me.PaymentDate.Name = "PaymentDate"
        Me.PaymentDate.Width = 80
        '
        'MoneyTotalPurchase
        '
        Me.MoneyTotalPurchase.DataPropertyName = "MoneyTotalPurchase"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "#,##0.00"
        Me.MoneyTotalPurchase.DefaultCellStyle = DataGridViewCellStyle6
        Me.MoneyTotalPurchase.HeaderText = "Amount Paid"
        Me.MoneyTotalPurchase.Name = "MoneyTotalPurchase"
        '
        'PaymentMethod
        '
        Me.PaymentMethod.DataPropertyName = "PaymentMethod"
        Me.PaymentMethod.HeaderText = "Payment Method"
        Me.PaymentMethod.Name = "PaymentMethod"
        Me.PaymentMethod.Width = 120
        '
        'AccountDescription
        '
        Me.AccountDescription.DataPropertyName = "AccountDescription"
        Me.AccountDescription.HeaderText = "Account"
        Me.AccountDescription.Name = "AccountDescription"
        Me.AccountDescription.Width = 70
        '
        'TransactionRef
        '
        Me.TransactionRef.DataPropertyName = "TransactionRef"
        Me.TransactionRef.HeaderText = "Payment Ref"
        Me.TransactionRef.Name = "TransactionRef"
        '
        'Comments
        '
        Me.Comments.DataPropertyName = "Comments"
        Me.Comments.HeaderText = "Comments"
        Me.Comments.Name = "Comments"
        Me.Comments.Width = 130
        '
        'MoneyIn
        '
        Me.MoneyIn.DataPropertyName = "MoneyIn"
        Me.MoneyIn.HeaderText = "MoneyIn"
        Me.MoneyIn.Name = "MoneyIn"
        Me.MoneyIn.Visible = False
        '
        'MoneyOut
        '
        Me.MoneyOut.DataPropertyName = "MoneyOut"
        Me.MoneyOut.HeaderText = "MoneyOut"
        Me.MoneyOut.Name = "MoneyOut"
        Me.MoneyOut.Visible = False
        '
        'PaymentAccountId
        '
        Me.PaymentAccountId.DataPropertyName = "PaymentAccountId"
        Me.PaymentAccountId.HeaderText = "PaymentAccountId"
        Me.PaymentAccountId.Name = "PaymentAccountId"
        Me.PaymentAccountId.Visible = False
        '
        'PaymentMethodId
        '
        Me.PaymentMethodId.DataPropertyName = "PaymentMethodId"
        Me.PaymentMethodId.HeaderText = "PaymentMethodId"
        Me.PaymentMethodId.Name = "PaymentMethodId"
        Me.PaymentMethodId.Visible = False
        '
        'dtDatePaid
        '
        Me.dtDatePaid.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDatePaid.Enabled = False
        Me.dtDatePaid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDatePaid.Location = New System.Drawing.Point(442, 79)
        Me.dtDatePaid.Name = "dtDatePaid"
        Me.dtDatePaid.Size = New System.Drawing.Size(196, 20)
        Me.dtDatePaid.TabIndex = 34
        Me.dtDatePaid.Value = Nothing
        '
        'cbxPaymentTerms
        '
        Me.cbxPaymentTerms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPaymentTerms.FormattingEnabled = True
        Me.cbxPaymentTerms.Location = New System.Drawing.Point(136, 78)
        Me.cbxPaymentTerms.Name = "cbxPaymentTerms"
        Me.cbxPaymentTerms.Size = New System.Drawing.Size(196, 21)
        Me.cbxPaymentTerms.TabIndex = 33
        '
        'txtSupplierInvoiceNo
        '
        Me.txtSupplierInvoiceNo.Location = New System.Drawing.Point(137, 18)
        Me.txtSupplierInvoiceNo.MaxLength = 50
        Me.txtSupplierInvoiceNo.Name = "txtSupplierInvoiceNo"
        Me.txtSupplierInvoiceNo.Size = New System.Drawing.Size(195, 20)
        Me.txtSupplierInvoiceNo.TabIndex = 32
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(356, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Purchase Type"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(9, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(121, 13)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Supplier Invoice No."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbxPurchaseTypes
        '
        Me.cbxPurchaseTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPurchaseTypes.FormattingEnabled = True
        Me.cbxPurchaseTypes.Location = New System.Drawing.Point(441, 17)
        Me.cbxPurchaseTypes.Name = "cbxPurchaseTypes"
        Me.cbxPurchaseTypes.Size = New System.Drawing.Size(197, 21)
        Me.cbxPurchaseTypes.TabIndex = 6
        '
        'lblDatePaid
        '
        Me.lblDatePaid.Enabled = False
        Me.lblDatePaid.Location = New System.Drawing.Point(314, 81)
        Me.lblDatePaid.Name = "lblDatePaid"
        Me.lblDatePaid.Size = New System.Drawing.Size(121, 13)
        Me.lblDatePaid.TabIndex = 30
        Me.lblDatePaid.Text = "Date Paid"
        Me.lblDatePaid.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtSupplierInvoiceDate
        '
        Me.dtSupplierInvoiceDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtSupplierInvoiceDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtSupplierInvoiceDate.Location = New System.Drawing.Point(136, 48)
        Me.dtSupplierInvoiceDate.Name = "dtSupplierInvoiceDate"
        Me.dtSupplierInvoiceDate.Size = New System.Drawing.Size(196, 20)
        Me.dtSupplierInvoiceDate.TabIndex = 31
        Me.dtSupplierInvoiceDate.Value = Nothing
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(9, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(121, 13)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Supplier Invoice Date"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtDatePaymentDue
        '
        Me.dtDatePaymentDue.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDatePaymentDue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtDatePaymentDue.Location = New System.Drawing.Point(136, 109)
        Me.dtDatePaymentDue.Name = "dtDatePaymentDue"
        Me.dtDatePaymentDue.Size = New System.Drawing.Size(196, 20)
        Me.dtDatePaymentDue.TabIndex = 31
        Me.dtDatePaymentDue.Value = Nothing
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(9, 111)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(121, 13)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "Payment Due on"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Supplier Payment Terms"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbPaid
        '
        Me.cbPaid.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbPaid.Location = New System.Drawing.Point(593, 48)
        Me.cbPaid.Name = "cbPaid"
        Me.cbPaid.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbPaid.Size = New System.Drawing.Size(45, 24)
        Me.cbPaid.TabIndex = 27
        Me.cbPaid.Text = "Paid"
        '
        'imgTabs
        '
        Me.imgTabs.ImageStream = CType(resources.GetObject("imgTabs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTabs.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTabs.Images.SetKeyName(0, "document_edit.png")
        Me.imgTabs.Images.SetKeyName(1, "folder_document.png")
        '
        'PurchaseDetailsIdD
        '
        Me.PurchaseDetailsIdD.DataPropertyName = "PurchaseDetailsId"
        Me.PurchaseDetailsIdD.HeaderText = "PurchaseDetailsId"
        Me.PurchaseDetailsIdD.Name = "PurchaseDetailsIdD"
        Me.PurchaseDetailsIdD.ReadOnly = True
        Me.PurchaseDetailsIdD.Visible = False
        '
        'PurchaseId
        '
        Me.PurchaseId.DataPropertyName = "PurchaseId"
        Me.PurchaseId.HeaderText = "PurchaseId"
        Me.PurchaseId.Name = "PurchaseId"
        Me.PurchaseId.Visible = False
        '
        'Description
        '
        Me.Description.DataPropertyName = "Description"
        Me.Description.HeaderText = "Description"
        Me.Description.MinimumWidth = 100
        Me.Description.Name = "Description"
        Me.Description.Width = 151
        '
        'OurSku
        '
        Me.OurSku.DataPropertyName = "OurSku"
        Me.OurSku.HeaderText = "Sku"
        Me.OurSku.Name = "OurSku"
        Me.OurSku.Width = 80
        '
        'OurOrderNo
        '
        Me.OurOrderNo.DataPropertyName = "OurOrderNo"
        Me.OurOrderNo.HeaderText = "Order No."
        Me.OurOrderNo.MaxInputLength = 10
        Me.OurOrderNo.Name = "OurOrderNo"
        Me.OurOrderNo.Width = 80
        '
        'SupplierSku
        '
        Me.SupplierSku.DataPropertyName = "SupplierSku"
        Me.SupplierSku.HeaderText = "Supplier Sku"
        Me.SupplierSku.Name = "SupplierSku"
        '
        'Qty
        '
        Me.Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Qty.DefaultCellStyle = DataGridViewCellStyle4
        Me.Qty.HeaderText = "Qty"
        Me.Qty.MaxInputLength = 10
        Me.Qty.Name = "Qty"
        Me.Qty.Width = 55
        '
        'PriceEach
        '
        Me.PriceEach.DataPropertyName = "PriceEach"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.PriceEach.DefaultCellStyle = DataGridViewCellStyle5
        Me.PriceEach.HeaderText = "Price Each"
        Me.PriceEach.Name = "PriceEach"
        Me.PriceEach.Width = 85
        '
        'TotalPrice
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = "0.00"
        Me.TotalPrice.DefaultCellStyle = DataGridViewCellStyle9
        Me.TotalPrice.HeaderText = "Total"
        Me.TotalPrice.Name = "TotalPrice"
        Me.TotalPrice.ReadOnly = True
        Me.TotalPrice.Width = 75
        '
        'VAT
        '
        Me.VAT.DataPropertyName = "VatId"
        Me.VAT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.VAT.HeaderText = "VAT"
        Me.VAT.Name = "VAT"
        Me.VAT.Width = 60
        '
        'VatRate
        '
        Me.VatRate.DataPropertyName = "VatRate"
        Me.VatRate.HeaderText = "VatRate"
        Me.VatRate.Name = "VatRate"
        Me.VatRate.Visible = False
        '
        'VatId
        '
        Me.VatId.DataPropertyName = "VatId"
        Me.VatId.HeaderText = "VatId"
        Me.VatId.Name = "VatId"
        Me.VatId.Visible = False
        '
        'Received
        '
        Me.Received.DataPropertyName = "Received"
        Me.Received.HeaderText = "Received"
        Me.Received.Name = "Received"
        Me.Received.Width = 65
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Nothing
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "SelectOrderHours"
        '
        'pnOrder
        '
        Me.pnOrder.Controls.Add(Me.PelviriaHelpButton1)
        Me.pnOrder.Controls.Add(Me.txtSupplierRef)
        Me.pnOrder.Controls.Add(Me.Label9)
        Me.pnOrder.Controls.Add(Me.lblCommentsCharsLeft)
        Me.pnOrder.Controls.Add(Me.txtComments)
        Me.pnOrder.Controls.Add(Me.cbxStatus)
        Me.pnOrder.Controls.Add(Me.Label1)
        Me.pnOrder.Controls.Add(Me.Label2)
        Me.pnOrder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnOrder.Location = New System.Drawing.Point(0, 27)
        Me.pnOrder.Name = "pnOrder"
        Me.pnOrder.Size = New System.Drawing.Size(686, 68)
        Me.pnOrder.TabIndex = 1
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton1.HelpTopicUrl = "http://www.vendor.example/Help/purchasing_raising_a_new_purchase"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(663, 7)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 12
        Me.PelviriaHelpButton1.TabStop = False
        '
        'txtSupplierRef
        '
        Me.txtSupplierRef.Location = New System.Drawing.Point(357, 9)
        Me.txtSupplierRef.MaxLength = 50
        Me.txtSupplierRef.Name = "txtSupplierRef"
        Me.txtSupplierRef.Size = New System.Drawing.Size(114, 20)
        Me.txtSupplierRef.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(271, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Suppliers Ref."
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
        'cbxStatus
        '
        Me.cbxStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxStatus.Location = New System.Drawing.Point(69, 10)
        Me.cbxStatus.Name = "cbxStatus"
        Me.cbxStatus.Size = New System.Drawing.Size(151, 21)
        Me.cbxStatus.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Location = New System.Drawing.Point(0, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(686, 2)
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
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbViewSuppliers, Me.tsbViewSupplier, Me.tsbViewStock, Me.tsbProductSearch, Me.ToolStripSeparator1, Me.tsbAddInternalNote, Me.tsbDeleteItem, Me.ToolStripSeparator2, Me.tsbPayMonies, Me.tssepPaymonies, Me.tsddbPrint})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(686, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbViewSuppliers
        '
        Me.tsbViewSuppliers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewSuppliers.Image = CType(resources.GetObject("tsbViewSuppliers.Image"), System.Drawing.Image)
        Me.tsbViewSuppliers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewSuppliers.Name = "tsbViewSuppliers"
        Me.tsbViewSuppliers.Size = New System.Drawing.Size(23, 22)
        Me.tsbViewSuppliers.Text = "View Suppliers (F5)"
        Me.tsbViewSuppliers.ToolTipText = "View Suppliers (F5)"
        '
        'tsbViewSupplier
        '
        Me.tsbViewSupplier.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewSupplier.Image = CType(resources.GetObject("tsbViewSupplier.Image"), System.Drawing.Image)
        Me.tsbViewSupplier.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewSupplier.Name = "tsbViewSupplier"
        Me.tsbViewSupplier.Size = New System.Drawing.Size(23, 22)
        Me.tsbViewSupplier.Text = "ToolStripButton1"
        Me.tsbViewSupplier.ToolTipText = "View details of the supplier for this purchase"
        '
        'tsbViewStock
        '
        Me.tsbViewStock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbViewStock.Image = CType(resources.GetObject("tsbViewStock.Image"), System.Drawing.Image)
        Me.tsbViewStock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbViewStock.Name = "tsbViewStock"
        Me.tsbViewStock.Size = New System.Drawing.Size(23, 22)
        Me.tsbViewStock.Text = "ToolStripButton1"
        Me.tsbViewStock.ToolTipText = "View products"
        '
        'tsbProductSearch
        '
        Me.tsbProductSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbProductSearch.Image = CType(resources.GetObject("tsbProductSearch.Image"), System.Drawing.Image)
        Me.tsbProductSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbProductSearch.Name = "tsbProductSearch"
        Me.tsbProductSearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbProductSearch.Text = "Product Search (F3)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbAddInternalNote
        '
        Me.tsbAddInternalNote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddInternalNote.Image = CType(resources.GetObject("tsbAddInternalNote.Image"), System.Drawing.Image)
        Me.tsbAddInternalNote.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddInternalNote.Name = "tsbAddInternalNote"
        Me.tsbAddInternalNote.Size = New System.Drawing.Size(23, 22)
        Me.tsbAddInternalNote.Text = "ToolStripButton2"
        Me.tsbAddInternalNote.ToolTipText = "Add internal note to this purchase"
        '
        'tsbDeleteItem
        '
        Me.tsbDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteItem.Image = CType(resources.GetObject("tsbDeleteItem.Image"), System.Drawing.Image)
        Me.tsbDeleteItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteItem.Name = "tsbDeleteItem"
        Me.tsbDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.tsbDeleteItem.Text = "Delete Selected Item"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbPayMonies
        '
        Me.tsbPayMonies.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPayMonies.Image = CType(resources.GetObject("tsbPayMonies.Image"), System.Drawing.Image)
        Me.tsbPayMonies.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPayMonies.Name = "tsbPayMonies"
        Me.tsbPayMonies.Size = New System.Drawing.Size(23, 22)
        Me.tsbPayMonies.Text = "Make payment for this purchase (F12)"
        Me.tsbPayMonies.ToolTipText = "Make payment for this purchase (F12)"
        '
        'tssepPaymonies
        '
        Me.tssepPaymonies.Name = "tssepPaymonies"
        Me.tssepPaymonies.Size = New System.Drawing.Size(6, 25)
        '
        'tsddbPrint
        '
        Me.tsddbPrint.Image = CType(resources.GetObject("tsddbPrint.Image"), System.Drawing.Image)
        Me.tsddbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbPrint.Name = "tsddbPrint"
        Me.tsddbPrint.Size = New System.Drawing.Size(61, 22)
        Me.tsddbPrint.Text = "&Print"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(156, 6)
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
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 123)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(95, 13)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "Repeat Purchases"
        '
        'frmPurchase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(686, 483)
        Me.Controls.Add(Me.pnItems)
        Me.Controls.Add(Me.pnOrder)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnFooter)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(702, 477)
        Me.Name = "frmPurchase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPurchase"
        Me.pnFooter.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnSupplier.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnItems.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpPurchaseItems.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpNotesToSupplier.ResumeLayout(False)
        Me.tpNotesToSupplier.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.tpInternalNotes.ResumeLayout(False)
        Me.tpInternalNotes.PerformLayout()
        Me.pnAddInternalNote.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAssignUsers.ResumeLayout(False)
        Me.tpAssignUsers.PerformLayout()
        Me.tpSchedule.ResumeLayout(False)
        Me.tpSchedule.PerformLayout()
        Me.tpSerialNumbers.ResumeLayout(False)
        Me.tpSerialNumbers.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.tpPayment.ResumeLayout(False)
        Me.tpPayment.PerformLayout()
        CType(Me.dgvPayments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnOrder.ResumeLayout(False)
        Me.pnOrder.PerformLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
