Partial Public Class frmStockEdit

    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStockEdit))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbxDiscontinued = New System.Windows.Forms.CheckBox()
        Me.btnManufacturers = New System.Windows.Forms.Button()
        Me.chkEnableStockControl = New System.Windows.Forms.CheckBox()
        Me.btnViewProductAllocations = New System.Windows.Forms.Button()
        Me.cbxDiscontinueWhenDepleted = New System.Windows.Forms.CheckBox()
        Me.btnSuppliers = New System.Windows.Forms.Button()
        Me.btnPriceChecked = New System.Windows.Forms.Button()
        Me.pbPriceChangeDateSet = New System.Windows.Forms.PictureBox()
        Me.lblInfoTags = New System.Windows.Forms.Label()
        Me.txtTags = New System.Windows.Forms.TextBox()
        Me.lblCondition = New System.Windows.Forms.Label()
        Me.ddlConditions = New System.Windows.Forms.ComboBox()
        Me.lblConditionNotes = New System.Windows.Forms.Label()
        Me.txtProductConditionNotes = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpDetails = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkPublish = New System.Windows.Forms.CheckBox()
        Me.txtSupplierStockNo = New System.Windows.Forms.TextBox()
        Me.ddlSupplier = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtOurStockCode = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ddlCategory = New System.Windows.Forms.ComboBox()
        Me.txtManuStockCode = New System.Windows.Forms.TextBox()
        Me.txtShippingWeight = New System.Windows.Forms.TextBox()
        Me.txtEANNo = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ddlManufacturer = New System.Windows.Forms.ComboBox()
        Me.ddlSubcategory = New System.Windows.Forms.ComboBox()
        Me.tpPricing = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblRetailVAT = New System.Windows.Forms.Label()
        Me.lblTradeVAT = New System.Windows.Forms.Label()
        Me.txtRetailIncVAT = New System.Windows.Forms.TextBox()
        Me.txtTradeIncVAT = New System.Windows.Forms.TextBox()
        Me.txtRetailMarkup = New System.Windows.Forms.TextBox()
        Me.txtTradeMarkup = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtRetailMargin = New System.Windows.Forms.TextBox()
        Me.txtTradeMargin = New System.Windows.Forms.TextBox()
        Me.ddlVatRates = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtTradePrice = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblVatRate = New System.Windows.Forms.Label()
        Me.txtCostPrice = New System.Windows.Forms.TextBox()
        Me.txtRetailPrice = New System.Windows.Forms.TextBox()
        Me.tpStockLevels = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ddlLocation = New System.Windows.Forms.ComboBox()
        Me.gbStockControl = New System.Windows.Forms.GroupBox()
        Me.cbReorderWhenLow = New System.Windows.Forms.CheckBox()
        Me.txtReorderLevel = New System.Windows.Forms.TextBox()
        Me.lblMinStockLevel = New System.Windows.Forms.Label()
        Me.lblReorderAmount = New System.Windows.Forms.Label()
        Me.txtReorderAmount = New System.Windows.Forms.TextBox()
        Me.lblAllocatedFree = New System.Windows.Forms.Label()
        Me.lblAllocatedFreeLabel = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblStockLevel = New System.Windows.Forms.Label()
        Me.txtStockLevel = New System.Windows.Forms.TextBox()
        Me.tpCondition = New System.Windows.Forms.TabPage()
        Me.tpNotes = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.tpInfo = New System.Windows.Forms.TabPage()
        Me.pnInfo = New System.Windows.Forms.Panel()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbEditProductInfo = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteProductInfo = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrintProductInfo = New System.Windows.Forms.ToolStripButton()
        Me.pnInfoTags = New System.Windows.Forms.Panel()
        Me.tpDiscount = New System.Windows.Forms.TabPage()
        Me.txtLoyaltyPoints = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tpHistory = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PelviriaHelpButton3 = New AquilaControls.PelviriaHelpButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbPriceChangeDateSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tpDetails.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpPricing.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tpStockLevels.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.gbStockControl.SuspendLayout()
        Me.tpCondition.SuspendLayout()
        Me.tpNotes.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpInfo.SuspendLayout()
        Me.pnInfo.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnInfoTags.SuspendLayout()
        Me.tpDiscount.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PelviriaHelpButton3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(439, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(62, 20)
        Me.btnCancel.TabIndex = 27
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(359, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(62, 20)
        Me.btnOk.TabIndex = 26
        Me.btnOk.Text = "&Ok"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'cbxDiscontinued
        '
        Me.cbxDiscontinued.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbxDiscontinued.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxDiscontinued.Location = New System.Drawing.Point(182, 298)
        Me.cbxDiscontinued.Name = "cbxDiscontinued"
        Me.cbxDiscontinued.Size = New System.Drawing.Size(223, 26)
        Me.cbxDiscontinued.TabIndex = 6
        Me.cbxDiscontinued.Text = "Discontinue this product"
        Me.cbxDiscontinued.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.cbxDiscontinued, "Tick to discontinue this item")
        '
        'btnManufacturers
        '
        Me.btnManufacturers.Image = CType(resources.GetObject("btnManufacturers.Image"), System.Drawing.Image)
        Me.btnManufacturers.Location = New System.Drawing.Point(438, 50)
        Me.btnManufacturers.Name = "btnManufacturers"
        Me.btnManufacturers.Size = New System.Drawing.Size(28, 24)
        Me.btnManufacturers.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnManufacturers, "Select, add or edit manufacturer...")
        Me.btnManufacturers.UseVisualStyleBackColor = True
        '
        'chkEnableStockControl
        '
        Me.chkEnableStockControl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEnableStockControl.Checked = True
        Me.chkEnableStockControl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnableStockControl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkEnableStockControl.Location = New System.Drawing.Point(14, 19)
        Me.chkEnableStockControl.Name = "chkEnableStockControl"
        Me.chkEnableStockControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableStockControl.Size = New System.Drawing.Size(232, 26)
        Me.chkEnableStockControl.TabIndex = 14
        Me.chkEnableStockControl.Text = "Enable stock control for this product"
        Me.chkEnableStockControl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.chkEnableStockControl, "Tick this box to enable stock control for this product." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This wil" &
                "l allow you to set minimum stock levels for " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the product, an" &
                "d will allow the stock level to be " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "automatically controlle" &
                "d by Pelviria.")
        Me.chkEnableStockControl.UseVisualStyleBackColor = True
        '
        'btnViewProductAllocations
        '
        Me.btnViewProductAllocations.Image = CType(resources.GetObject("btnViewProductAllocations.Image"), System.Drawing.Image)
        Me.btnViewProductAllocations.Location = New System.Drawing.Point(303, 47)
        Me.btnViewProductAllocations.Name = "btnViewProductAllocations"
        Me.btnViewProductAllocations.Size = New System.Drawing.Size(24, 25)
        Me.btnViewProductAllocations.TabIndex = 18
        Me.btnViewProductAllocations.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnViewProductAllocations, "Click to view the orders that this product is allocated to...")
        Me.btnViewProductAllocations.UseVisualStyleBackColor = True
        '
        'cbxDiscontinueWhenDepleted
        '
        Me.cbxDiscontinueWhenDepleted.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbxDiscontinueWhenDepleted.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxDiscontinueWhenDepleted.Location = New System.Drawing.Point(44, 266)
        Me.cbxDiscontinueWhenDepleted.Name = "cbxDiscontinueWhenDepleted"
        Me.cbxDiscontinueWhenDepleted.Size = New System.Drawing.Size(361, 26)
        Me.cbxDiscontinueWhenDepleted.TabIndex = 20
        Me.cbxDiscontinueWhenDepleted.Text = "Automatically discontinue this product when stock level reaches zero"
        Me.cbxDiscontinueWhenDepleted.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.cbxDiscontinueWhenDepleted, "Ticking this option will cause this product to be automatically discontinued when" &
        " its stock level reaches zero.")
        '
        'btnSuppliers
        '
        Me.btnSuppliers.Image = CType(resources.GetObject("btnSuppliers.Image"), System.Drawing.Image)
        Me.btnSuppliers.Location = New System.Drawing.Point(438, 137)
        Me.btnSuppliers.Name = "btnSuppliers"
        Me.btnSuppliers.Size = New System.Drawing.Size(28, 24)
        Me.btnSuppliers.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btnSuppliers, "Edit supplier details...")
        Me.btnSuppliers.UseVisualStyleBackColor = True
        '
        'btnPriceChecked
        '
        Me.btnPriceChecked.Image = CType(resources.GetObject("btnPriceChecked.Image"), System.Drawing.Image)
        Me.btnPriceChecked.Location = New System.Drawing.Point(308, 24)
        Me.btnPriceChecked.Name = "btnPriceChecked"
        Me.btnPriceChecked.Size = New System.Drawing.Size(25, 24)
        Me.btnPriceChecked.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.btnPriceChecked, "Price Checked" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click to set the last pric" &
        "e checked date of this product to the date and time now.")
        Me.btnPriceChecked.UseVisualStyleBackColor = True
        '
        'pbPriceChangeDateSet
        '
        Me.pbPriceChangeDateSet.Image = CType(resources.GetObject("pbPriceChangeDateSet.Image"), System.Drawing.Image)
        Me.pbPriceChangeDateSet.Location = New System.Drawing.Point(337, 28)
        Me.pbPriceChangeDateSet.Name = "pbPriceChangeDateSet"
        Me.pbPriceChangeDateSet.Size = New System.Drawing.Size(21, 19)
        Me.pbPriceChangeDateSet.TabIndex = 44
        Me.pbPriceChangeDateSet.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbPriceChangeDateSet, "Price checked date set")
        Me.pbPriceChangeDateSet.Visible = False
        '
        'lblInfoTags
        '
        Me.lblInfoTags.AutoSize = True
        Me.lblInfoTags.Location = New System.Drawing.Point(8, 17)
        Me.lblInfoTags.Name = "lblInfoTags"
        Me.lblInfoTags.Size = New System.Drawing.Size(31, 13)
        Me.lblInfoTags.TabIndex = 4
        Me.lblInfoTags.Text = "Tags"
        Me.ToolTip1.SetToolTip(Me.lblInfoTags, resources.GetString("lblInfoTags.ToolTip"))
        '
        'txtTags
        '
        Me.txtTags.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTags.Location = New System.Drawing.Point(45, 14)
        Me.txtTags.Name = "txtTags"
        Me.txtTags.Size = New System.Drawing.Size(452, 20)
        Me.txtTags.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtTags, resources.GetString("txtTags.ToolTip"))
        '
        'lblCondition
        '
        Me.lblCondition.AutoSize = True
        Me.lblCondition.Location = New System.Drawing.Point(12, 30)
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.Size = New System.Drawing.Size(91, 13)
        Me.lblCondition.TabIndex = 0
        Me.lblCondition.Text = "Product Condition"
        Me.ToolTip1.SetToolTip(Me.lblCondition, "Here you can select the condition of the product being sold e.g. New, Used etc...")
        '
        'ddlConditions
        '
        Me.ddlConditions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlConditions.FormattingEnabled = True
        Me.ddlConditions.Location = New System.Drawing.Point(131, 27)
        Me.ddlConditions.Name = "ddlConditions"
        Me.ddlConditions.Size = New System.Drawing.Size(197, 21)
        Me.ddlConditions.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ddlConditions, "Here you can select the condition of the product being sold e.g. New, Used etc...")
        '
        'lblConditionNotes
        '
        Me.lblConditionNotes.AutoSize = True
        Me.lblConditionNotes.Location = New System.Drawing.Point(12, 63)
        Me.lblConditionNotes.Name = "lblConditionNotes"
        Me.lblConditionNotes.Size = New System.Drawing.Size(150, 13)
        Me.lblConditionNotes.TabIndex = 2
        Me.lblConditionNotes.Text = "Notes about product condition"
        Me.ToolTip1.SetToolTip(Me.lblConditionNotes, resources.GetString("lblConditionNotes.ToolTip"))
        '
        'txtProductConditionNotes
        '
        Me.txtProductConditionNotes.Location = New System.Drawing.Point(15, 84)
        Me.txtProductConditionNotes.Multiline = True
        Me.txtProductConditionNotes.Name = "txtProductConditionNotes"
        Me.txtProductConditionNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProductConditionNotes.Size = New System.Drawing.Size(482, 251)
        Me.txtProductConditionNotes.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtProductConditionNotes, resources.GetString("txtProductConditionNotes.ToolTip"))
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpDetails)
        Me.TabControl1.Controls.Add(Me.tpPricing)
        Me.TabControl1.Controls.Add(Me.tpStockLevels)
        Me.TabControl1.Controls.Add(Me.tpCondition)
        Me.TabControl1.Controls.Add(Me.tpNotes)
        Me.TabControl1.Controls.Add(Me.tpInfo)
        Me.TabControl1.Controls.Add(Me.tpDiscount)
        Me.TabControl1.Controls.Add(Me.tpHistory)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(520, 375)
        Me.TabControl1.TabIndex = 0
        '
        'tpDetails
        '
        Me.tpDetails.Controls.Add(Me.GroupBox1)
        Me.tpDetails.Location = New System.Drawing.Point(4, 22)
        Me.tpDetails.Name = "tpDetails"
        Me.tpDetails.Size = New System.Drawing.Size(512, 349)
        Me.tpDetails.TabIndex = 0
        Me.tpDetails.Text = "Details"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnSuppliers)
        Me.GroupBox1.Controls.Add(Me.chkPublish)
        Me.GroupBox1.Controls.Add(Me.btnManufacturers)
        Me.GroupBox1.Controls.Add(Me.txtSupplierStockNo)
        Me.GroupBox1.Controls.Add(Me.ddlSupplier)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtOurStockCode)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.ddlCategory)
        Me.GroupBox1.Controls.Add(Me.txtManuStockCode)
        Me.GroupBox1.Controls.Add(Me.txtShippingWeight)
        Me.GroupBox1.Controls.Add(Me.txtEANNo)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.txtDescription)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.ddlManufacturer)
        Me.GroupBox1.Controls.Add(Me.ddlSubcategory)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(512, 349)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Product Details"
        '
        'chkPublish
        '
        Me.chkPublish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPublish.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPublish.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPublish.Location = New System.Drawing.Point(240, 304)
        Me.chkPublish.Name = "chkPublish"
        Me.chkPublish.Size = New System.Drawing.Size(192, 26)
        Me.chkPublish.TabIndex = 12
        Me.chkPublish.Text = "Publish"
        Me.chkPublish.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPublish.UseVisualStyleBackColor = True
        '
        'txtSupplierStockNo
        '
        Me.txtSupplierStockNo.Location = New System.Drawing.Point(149, 168)
        Me.txtSupplierStockNo.MaxLength = 50
        Me.txtSupplierStockNo.Multiline = True
        Me.txtSupplierStockNo.Name = "txtSupplierStockNo"
        Me.txtSupplierStockNo.Size = New System.Drawing.Size(283, 18)
        Me.txtSupplierStockNo.TabIndex = 7
        '
        'ddlSupplier
        '
        Me.ddlSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSupplier.Location = New System.Drawing.Point(149, 139)
        Me.ddlSupplier.Name = "ddlSupplier"
        Me.ddlSupplier.Size = New System.Drawing.Size(283, 21)
        Me.ddlSupplier.TabIndex = 5
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(30, 164)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(113, 26)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "Supplier Stock No."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(24, 135)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(119, 26)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Supplier"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 26)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Our Stock Code"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOurStockCode
        '
        Me.txtOurStockCode.Location = New System.Drawing.Point(149, 194)
        Me.txtOurStockCode.MaxLength = 50
        Me.txtOurStockCode.Name = "txtOurStockCode"
        Me.txtOurStockCode.Size = New System.Drawing.Size(283, 20)
        Me.txtOurStockCode.TabIndex = 8
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(27, 77)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(116, 26)
        Me.Label30.TabIndex = 7
        Me.Label30.Text = "Category"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ddlCategory
        '
        Me.ddlCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCategory.Location = New System.Drawing.Point(149, 81)
        Me.ddlCategory.Name = "ddlCategory"
        Me.ddlCategory.Size = New System.Drawing.Size(283, 21)
        Me.ddlCategory.TabIndex = 3
        '
        'txtManuStockCode
        '
        Me.txtManuStockCode.Location = New System.Drawing.Point(149, 222)
        Me.txtManuStockCode.MaxLength = 50
        Me.txtManuStockCode.Name = "txtManuStockCode"
        Me.txtManuStockCode.Size = New System.Drawing.Size(283, 20)
        Me.txtManuStockCode.TabIndex = 9
        '
        'txtShippingWeight
        '
        Me.txtShippingWeight.Location = New System.Drawing.Point(149, 278)
        Me.txtShippingWeight.MaxLength = 50
        Me.txtShippingWeight.Name = "txtShippingWeight"
        Me.txtShippingWeight.Size = New System.Drawing.Size(283, 20)
        Me.txtShippingWeight.TabIndex = 11
        '
        'txtEANNo
        '
        Me.txtEANNo.Location = New System.Drawing.Point(149, 250)
        Me.txtEANNo.MaxLength = 50
        Me.txtEANNo.Name = "txtEANNo"
        Me.txtEANNo.Size = New System.Drawing.Size(283, 20)
        Me.txtEANNo.TabIndex = 10
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(21, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(122, 26)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Description"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(149, 24)
        Me.txtDescription.MaxLength = 255
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(283, 20)
        Me.txtDescription.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 274)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(119, 26)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Shipping Weight"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(24, 246)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(119, 26)
        Me.Label32.TabIndex = 5
        Me.Label32.Text = "EAN No."
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(27, 107)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(116, 26)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Subcategory"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(24, 218)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(119, 26)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "Manu. Stock Code"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(24, 48)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(119, 26)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Manufacturer"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ddlManufacturer
        '
        Me.ddlManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlManufacturer.Location = New System.Drawing.Point(149, 52)
        Me.ddlManufacturer.Name = "ddlManufacturer"
        Me.ddlManufacturer.Size = New System.Drawing.Size(283, 21)
        Me.ddlManufacturer.TabIndex = 1
        '
        'ddlSubcategory
        '
        Me.ddlSubcategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSubcategory.Location = New System.Drawing.Point(149, 110)
        Me.ddlSubcategory.Name = "ddlSubcategory"
        Me.ddlSubcategory.Size = New System.Drawing.Size(283, 21)
        Me.ddlSubcategory.TabIndex = 4
        '
        'tpPricing
        '
        Me.tpPricing.Controls.Add(Me.GroupBox3)
        Me.tpPricing.Location = New System.Drawing.Point(4, 22)
        Me.tpPricing.Name = "tpPricing"
        Me.tpPricing.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPricing.Size = New System.Drawing.Size(512, 349)
        Me.tpPricing.TabIndex = 3
        Me.tpPricing.Text = "Pricing"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.pbPriceChangeDateSet)
        Me.GroupBox3.Controls.Add(Me.btnPriceChecked)
        Me.GroupBox3.Controls.Add(Me.lblRetailVAT)
        Me.GroupBox3.Controls.Add(Me.lblTradeVAT)
        Me.GroupBox3.Controls.Add(Me.txtRetailIncVAT)
        Me.GroupBox3.Controls.Add(Me.txtTradeIncVAT)
        Me.GroupBox3.Controls.Add(Me.txtRetailMarkup)
        Me.GroupBox3.Controls.Add(Me.txtTradeMarkup)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.txtRetailMargin)
        Me.GroupBox3.Controls.Add(Me.txtTradeMargin)
        Me.GroupBox3.Controls.Add(Me.ddlVatRates)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtTradePrice)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.lblVatRate)
        Me.GroupBox3.Controls.Add(Me.txtCostPrice)
        Me.GroupBox3.Controls.Add(Me.txtRetailPrice)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(506, 343)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Pricing"
        '
        'lblRetailVAT
        '
        Me.lblRetailVAT.AutoSize = True
        Me.lblRetailVAT.Location = New System.Drawing.Point(392, 180)
        Me.lblRetailVAT.Name = "lblRetailVAT"
        Me.lblRetailVAT.Size = New System.Drawing.Size(46, 13)
        Me.lblRetailVAT.TabIndex = 42
        Me.lblRetailVAT.Text = "Inc VAT"
        Me.lblRetailVAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTradeVAT
        '
        Me.lblTradeVAT.AutoSize = True
        Me.lblTradeVAT.Location = New System.Drawing.Point(390, 104)
        Me.lblTradeVAT.Name = "lblTradeVAT"
        Me.lblTradeVAT.Size = New System.Drawing.Size(46, 13)
        Me.lblTradeVAT.TabIndex = 41
        Me.lblTradeVAT.Text = "Inc VAT"
        Me.lblTradeVAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRetailIncVAT
        '
        Me.txtRetailIncVAT.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailIncVAT.Location = New System.Drawing.Point(308, 175)
        Me.txtRetailIncVAT.MaxLength = 12
        Me.txtRetailIncVAT.Name = "txtRetailIncVAT"
        Me.txtRetailIncVAT.Size = New System.Drawing.Size(78, 20)
        Me.txtRetailIncVAT.TabIndex = 7
        Me.txtRetailIncVAT.Text = "0"
        '
        'txtTradeIncVAT
        '
        Me.txtTradeIncVAT.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradeIncVAT.Location = New System.Drawing.Point(307, 101)
        Me.txtTradeIncVAT.MaxLength = 12
        Me.txtTradeIncVAT.Name = "txtTradeIncVAT"
        Me.txtTradeIncVAT.Size = New System.Drawing.Size(77, 20)
        Me.txtTradeIncVAT.TabIndex = 3
        Me.txtTradeIncVAT.Text = "0"
        '
        'txtRetailMarkup
        '
        Me.txtRetailMarkup.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailMarkup.Location = New System.Drawing.Point(308, 201)
        Me.txtRetailMarkup.MaxLength = 15
        Me.txtRetailMarkup.Name = "txtRetailMarkup"
        Me.txtRetailMarkup.Size = New System.Drawing.Size(78, 20)
        Me.txtRetailMarkup.TabIndex = 9
        Me.txtRetailMarkup.Text = "0"
        '
        'txtTradeMarkup
        '
        Me.txtTradeMarkup.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradeMarkup.Location = New System.Drawing.Point(307, 127)
        Me.txtTradeMarkup.MaxLength = 15
        Me.txtTradeMarkup.Name = "txtTradeMarkup"
        Me.txtTradeMarkup.Size = New System.Drawing.Size(77, 20)
        Me.txtTradeMarkup.TabIndex = 5
        Me.txtTradeMarkup.Text = "0"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(234, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 26)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Markup %"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(232, 197)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 26)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Markup %"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRetailMargin
        '
        Me.txtRetailMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailMargin.Location = New System.Drawing.Point(148, 201)
        Me.txtRetailMargin.MaxLength = 15
        Me.txtRetailMargin.Name = "txtRetailMargin"
        Me.txtRetailMargin.Size = New System.Drawing.Size(78, 20)
        Me.txtRetailMargin.TabIndex = 8
        Me.txtRetailMargin.Text = "0"
        '
        'txtTradeMargin
        '
        Me.txtTradeMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradeMargin.Location = New System.Drawing.Point(148, 127)
        Me.txtTradeMargin.MaxLength = 15
        Me.txtTradeMargin.Name = "txtTradeMargin"
        Me.txtTradeMargin.Size = New System.Drawing.Size(78, 20)
        Me.txtTradeMargin.TabIndex = 4
        Me.txtTradeMargin.Text = "0"
        '
        'ddlVatRates
        '
        Me.ddlVatRates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlVatRates.Location = New System.Drawing.Point(148, 61)
        Me.ddlVatRates.Name = "ddlVatRates"
        Me.ddlVatRates.Size = New System.Drawing.Size(148, 21)
        Me.ddlVatRates.TabIndex = 1
        Me.ddlVatRates.Tag = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(9, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(133, 26)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Margin %"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 97)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(133, 26)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Trade Price (ex.VAT)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTradePrice
        '
        Me.txtTradePrice.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradePrice.Location = New System.Drawing.Point(148, 101)
        Me.txtTradePrice.MaxLength = 12
        Me.txtTradePrice.Name = "txtTradePrice"
        Me.txtTradePrice.Size = New System.Drawing.Size(148, 20)
        Me.txtTradePrice.TabIndex = 2
        Me.txtTradePrice.Text = "0"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 26)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Cost Price"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(9, 171)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(135, 26)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Retail Price (ex.VAT)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 197)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(132, 26)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Margin %"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVatRate
        '
        Me.lblVatRate.Location = New System.Drawing.Point(9, 57)
        Me.lblVatRate.Name = "lblVatRate"
        Me.lblVatRate.Size = New System.Drawing.Size(133, 26)
        Me.lblVatRate.TabIndex = 26
        Me.lblVatRate.Text = "VAT"
        Me.lblVatRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCostPrice
        '
        Me.txtCostPrice.BackColor = System.Drawing.SystemColors.Window
        Me.txtCostPrice.Location = New System.Drawing.Point(148, 25)
        Me.txtCostPrice.MaxLength = 12
        Me.txtCostPrice.Name = "txtCostPrice"
        Me.txtCostPrice.Size = New System.Drawing.Size(148, 20)
        Me.txtCostPrice.TabIndex = 0
        Me.txtCostPrice.Text = "0"
        '
        'txtRetailPrice
        '
        Me.txtRetailPrice.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailPrice.Location = New System.Drawing.Point(150, 175)
        Me.txtRetailPrice.MaxLength = 12
        Me.txtRetailPrice.Name = "txtRetailPrice"
        Me.txtRetailPrice.Size = New System.Drawing.Size(146, 20)
        Me.txtRetailPrice.TabIndex = 6
        Me.txtRetailPrice.Text = "0"
        '
        'tpStockLevels
        '
        Me.tpStockLevels.Controls.Add(Me.GroupBox4)
        Me.tpStockLevels.Location = New System.Drawing.Point(4, 22)
        Me.tpStockLevels.Name = "tpStockLevels"
        Me.tpStockLevels.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStockLevels.Size = New System.Drawing.Size(512, 349)
        Me.tpStockLevels.TabIndex = 4
        Me.tpStockLevels.Text = "Stock Levels"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cbxDiscontinueWhenDepleted)
        Me.GroupBox4.Controls.Add(Me.ddlLocation)
        Me.GroupBox4.Controls.Add(Me.btnViewProductAllocations)
        Me.GroupBox4.Controls.Add(Me.gbStockControl)
        Me.GroupBox4.Controls.Add(Me.lblAllocatedFree)
        Me.GroupBox4.Controls.Add(Me.lblAllocatedFreeLabel)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.lblStockLevel)
        Me.GroupBox4.Controls.Add(Me.txtStockLevel)
        Me.GroupBox4.Controls.Add(Me.cbxDiscontinued)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(506, 343)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Stock Levels"
        '
        'ddlLocation
        '
        Me.ddlLocation.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddlLocation.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddlLocation.FormattingEnabled = True
        Me.ddlLocation.Location = New System.Drawing.Point(243, 74)
        Me.ddlLocation.MaxLength = 255
        Me.ddlLocation.Name = "ddlLocation"
        Me.ddlLocation.Size = New System.Drawing.Size(162, 21)
        Me.ddlLocation.TabIndex = 19
        '
        'gbStockControl
        '
        Me.gbStockControl.Controls.Add(Me.cbReorderWhenLow)
        Me.gbStockControl.Controls.Add(Me.txtReorderLevel)
        Me.gbStockControl.Controls.Add(Me.lblMinStockLevel)
        Me.gbStockControl.Controls.Add(Me.chkEnableStockControl)
        Me.gbStockControl.Controls.Add(Me.lblReorderAmount)
        Me.gbStockControl.Controls.Add(Me.txtReorderAmount)
        Me.gbStockControl.Location = New System.Drawing.Point(104, 111)
        Me.gbStockControl.Name = "gbStockControl"
        Me.gbStockControl.Size = New System.Drawing.Size(301, 149)
        Me.gbStockControl.TabIndex = 17
        Me.gbStockControl.TabStop = False
        Me.gbStockControl.Text = "Stock Control"
        '
        'cbReorderWhenLow
        '
        Me.cbReorderWhenLow.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbReorderWhenLow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbReorderWhenLow.Location = New System.Drawing.Point(14, 51)
        Me.cbReorderWhenLow.Name = "cbReorderWhenLow"
        Me.cbReorderWhenLow.Size = New System.Drawing.Size(232, 26)
        Me.cbReorderWhenLow.TabIndex = 1
        Me.cbReorderWhenLow.Text = "Reorder When Stock Low"
        Me.cbReorderWhenLow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtReorderLevel
        '
        Me.txtReorderLevel.Location = New System.Drawing.Point(162, 81)
        Me.txtReorderLevel.Name = "txtReorderLevel"
        Me.txtReorderLevel.Size = New System.Drawing.Size(84, 20)
        Me.txtReorderLevel.TabIndex = 2
        '
        'lblMinStockLevel
        '
        Me.lblMinStockLevel.Location = New System.Drawing.Point(13, 77)
        Me.lblMinStockLevel.Name = "lblMinStockLevel"
        Me.lblMinStockLevel.Size = New System.Drawing.Size(143, 26)
        Me.lblMinStockLevel.TabIndex = 0
        Me.lblMinStockLevel.Text = "Low Stock Level"
        Me.lblMinStockLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReorderAmount
        '
        Me.lblReorderAmount.Location = New System.Drawing.Point(11, 103)
        Me.lblReorderAmount.Name = "lblReorderAmount"
        Me.lblReorderAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReorderAmount.Size = New System.Drawing.Size(145, 26)
        Me.lblReorderAmount.TabIndex = 6
        Me.lblReorderAmount.Text = "Amount to Re-order"
        Me.lblReorderAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtReorderAmount
        '
        Me.txtReorderAmount.Location = New System.Drawing.Point(162, 107)
        Me.txtReorderAmount.Name = "txtReorderAmount"
        Me.txtReorderAmount.Size = New System.Drawing.Size(84, 20)
        Me.txtReorderAmount.TabIndex = 3
        '
        'lblAllocatedFree
        '
        Me.lblAllocatedFree.BackColor = System.Drawing.SystemColors.Control
        Me.lblAllocatedFree.Location = New System.Drawing.Point(243, 45)
        Me.lblAllocatedFree.Name = "lblAllocatedFree"
        Me.lblAllocatedFree.Size = New System.Drawing.Size(56, 26)
        Me.lblAllocatedFree.TabIndex = 16
        Me.lblAllocatedFree.Text = "0/0"
        Me.lblAllocatedFree.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAllocatedFreeLabel
        '
        Me.lblAllocatedFreeLabel.Location = New System.Drawing.Point(1, 45)
        Me.lblAllocatedFreeLabel.Name = "lblAllocatedFreeLabel"
        Me.lblAllocatedFreeLabel.Size = New System.Drawing.Size(233, 26)
        Me.lblAllocatedFreeLabel.TabIndex = 15
        Me.lblAllocatedFreeLabel.Text = "Allocated/Free"
        Me.lblAllocatedFreeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 70)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(228, 26)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Location"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStockLevel
        '
        Me.lblStockLevel.Location = New System.Drawing.Point(-5, 19)
        Me.lblStockLevel.Name = "lblStockLevel"
        Me.lblStockLevel.Size = New System.Drawing.Size(239, 26)
        Me.lblStockLevel.TabIndex = 10
        Me.lblStockLevel.Text = "Stock Level"
        Me.lblStockLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtStockLevel
        '
        Me.txtStockLevel.BackColor = System.Drawing.SystemColors.Window
        Me.txtStockLevel.Location = New System.Drawing.Point(243, 23)
        Me.txtStockLevel.MaxLength = 9
        Me.txtStockLevel.Name = "txtStockLevel"
        Me.txtStockLevel.Size = New System.Drawing.Size(83, 20)
        Me.txtStockLevel.TabIndex = 0
        Me.txtStockLevel.Text = "0"
        '
        'tpCondition
        '
        Me.tpCondition.BackColor = System.Drawing.SystemColors.Control
        Me.tpCondition.Controls.Add(Me.txtProductConditionNotes)
        Me.tpCondition.Controls.Add(Me.lblConditionNotes)
        Me.tpCondition.Controls.Add(Me.ddlConditions)
        Me.tpCondition.Controls.Add(Me.lblCondition)
        Me.tpCondition.Location = New System.Drawing.Point(4, 22)
        Me.tpCondition.Name = "tpCondition"
        Me.tpCondition.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCondition.Size = New System.Drawing.Size(512, 349)
        Me.tpCondition.TabIndex = 8
        Me.tpCondition.Text = "Condition"
        '
        'tpNotes
        '
        Me.tpNotes.Controls.Add(Me.GroupBox2)
        Me.tpNotes.Location = New System.Drawing.Point(4, 22)
        Me.tpNotes.Name = "tpNotes"
        Me.tpNotes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNotes.Size = New System.Drawing.Size(512, 349)
        Me.tpNotes.TabIndex = 5
        Me.tpNotes.Text = "Notes"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtNotes)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(506, 343)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Notes"
        '
        'txtNotes
        '
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Location = New System.Drawing.Point(3, 16)
        Me.txtNotes.MaxLength = 30000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(500, 324)
        Me.txtNotes.TabIndex = 17
        '
        'tpInfo
        '
        Me.tpInfo.BackColor = System.Drawing.SystemColors.Control
        Me.tpInfo.Controls.Add(Me.pnInfo)
        Me.tpInfo.Controls.Add(Me.pnInfoTags)
        Me.tpInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpInfo.Name = "tpInfo"
        Me.tpInfo.Size = New System.Drawing.Size(512, 349)
        Me.tpInfo.TabIndex = 1
        Me.tpInfo.Text = "Info"
        '
        'pnInfo
        '
        Me.pnInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnInfo.Controls.Add(Me.WebBrowser1)
        Me.pnInfo.Controls.Add(Me.ToolStrip1)
        Me.pnInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnInfo.Name = "pnInfo"
        Me.pnInfo.Size = New System.Drawing.Size(512, 303)
        Me.pnInfo.TabIndex = 6
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 27)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(508, 272)
        Me.WebBrowser1.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEditProductInfo, Me.tsbDeleteProductInfo, Me.tsbPrintProductInfo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(508, 27)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbEditProductInfo
        '
        Me.tsbEditProductInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEditProductInfo.Image = CType(resources.GetObject("tsbEditProductInfo.Image"), System.Drawing.Image)
        Me.tsbEditProductInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditProductInfo.Name = "tsbEditProductInfo"
        Me.tsbEditProductInfo.Size = New System.Drawing.Size(24, 24)
        Me.tsbEditProductInfo.Text = "Create / Edit Product Info"
        '
        'tsbDeleteProductInfo
        '
        Me.tsbDeleteProductInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteProductInfo.Image = CType(resources.GetObject("tsbDeleteProductInfo.Image"), System.Drawing.Image)
        Me.tsbDeleteProductInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteProductInfo.Name = "tsbDeleteProductInfo"
        Me.tsbDeleteProductInfo.Size = New System.Drawing.Size(24, 24)
        Me.tsbDeleteProductInfo.Text = "Delete Product Info"
        Me.tsbDeleteProductInfo.Visible = False
        '
        'tsbPrintProductInfo
        '
        Me.tsbPrintProductInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrintProductInfo.Image = CType(resources.GetObject("tsbPrintProductInfo.Image"), System.Drawing.Image)
        Me.tsbPrintProductInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrintProductInfo.Name = "tsbPrintProductInfo"
        Me.tsbPrintProductInfo.Size = New System.Drawing.Size(24, 24)
        Me.tsbPrintProductInfo.Text = "Print Product Info"
        '
        'pnInfoTags
        '
        Me.pnInfoTags.Controls.Add(Me.txtTags)
        Me.pnInfoTags.Controls.Add(Me.lblInfoTags)
        Me.pnInfoTags.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnInfoTags.Location = New System.Drawing.Point(0, 303)
        Me.pnInfoTags.Name = "pnInfoTags"
        Me.pnInfoTags.Size = New System.Drawing.Size(512, 46)
        Me.pnInfoTags.TabIndex = 7
        '
        'tpDiscount
        '
        Me.tpDiscount.BackColor = System.Drawing.SystemColors.Control
        Me.tpDiscount.Controls.Add(Me.txtLoyaltyPoints)
        Me.tpDiscount.Controls.Add(Me.Label11)
        Me.tpDiscount.Location = New System.Drawing.Point(4, 22)
        Me.tpDiscount.Name = "tpDiscount"
        Me.tpDiscount.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDiscount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tpDiscount.Size = New System.Drawing.Size(512, 349)
        Me.tpDiscount.TabIndex = 6
        Me.tpDiscount.Text = "Loyalty Points"
        '
        'txtLoyaltyPoints
        '
        Me.txtLoyaltyPoints.Location = New System.Drawing.Point(206, 54)
        Me.txtLoyaltyPoints.Name = "txtLoyaltyPoints"
        Me.txtLoyaltyPoints.Size = New System.Drawing.Size(170, 20)
        Me.txtLoyaltyPoints.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(192, 26)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Product Loyalty Points"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tpHistory
        '
        Me.tpHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpHistory.Location = New System.Drawing.Point(4, 22)
        Me.tpHistory.Name = "tpHistory"
        Me.tpHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHistory.Size = New System.Drawing.Size(512, 349)
        Me.tpHistory.TabIndex = 7
        Me.tpHistory.Text = "History"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PelviriaHelpButton3)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 375)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 40)
        Me.Panel1.TabIndex = 7
        '
        'PelviriaHelpButton3
        '
        Me.PelviriaHelpButton3.HelpTopicUrl = "https://www.vendor.example/Help/products_product_details"
        Me.PelviriaHelpButton3.Image = CType(resources.GetObject("PelviriaHelpButton3.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton3.Location = New System.Drawing.Point(10, 13)
        Me.PelviriaHelpButton3.Name = "PelviriaHelpButton3"
        Me.PelviriaHelpButton3.Size = New System.Drawing.Size(19, 18)
        Me.PelviriaHelpButton3.TabIndex = 21
        Me.PelviriaHelpButton3.TabStop = False
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(337, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 23)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Markup %"
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(337, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 23)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Markup %"
        '
        'Label22
        '
        Me.Label22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label22.Location = New System.Drawing.Point(221, 77)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(43, 23)
        Me.Label22.TabIndex = 28
        Me.Label22.Text = "Margin %"
        '
        'Label23
        '
        Me.Label23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label23.Location = New System.Drawing.Point(13, 74)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 23)
        Me.Label23.TabIndex = 30
        Me.Label23.Text = "Trade Price (ex.VAT)"
        '
        'Label24
        '
        Me.Label24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label24.Location = New System.Drawing.Point(13, 50)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(100, 23)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Cost Price (ex.VAT)"
        '
        'Label25
        '
        Me.Label25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label25.Location = New System.Drawing.Point(13, 98)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 23)
        Me.Label25.TabIndex = 31
        Me.Label25.Text = "Retail Price (ex.VAT)"
        '
        'Label26
        '
        Me.Label26.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label26.Location = New System.Drawing.Point(221, 100)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(43, 23)
        Me.Label26.TabIndex = 29
        Me.Label26.Text = "Margin %"
        '
        'Label27
        '
        Me.Label27.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label27.Location = New System.Drawing.Point(13, 26)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(100, 23)
        Me.Label27.TabIndex = 26
        Me.Label27.Text = "VAT Rate"
        '
        'frmStockEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(520, 415)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(373, 347)
        Me.Name = "frmStockEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmStockEdit"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbPriceChangeDateSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tpDetails.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpPricing.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tpStockLevels.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.gbStockControl.ResumeLayout(False)
        Me.gbStockControl.PerformLayout()
        Me.tpCondition.ResumeLayout(False)
        Me.tpCondition.PerformLayout()
        Me.tpNotes.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpInfo.ResumeLayout(False)
        Me.pnInfo.ResumeLayout(False)
        Me.pnInfo.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnInfoTags.ResumeLayout(False)
        Me.pnInfoTags.PerformLayout()
        Me.tpDiscount.ResumeLayout(False)
        Me.tpDiscount.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PelviriaHelpButton3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
