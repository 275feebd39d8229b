Partial Class frmProductBulkEditor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProductBulkEditor))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbDiscontinued = New System.Windows.Forms.CheckBox()
        Me.btnManufacturers = New System.Windows.Forms.Button()
        Me.cbEnableStockControl = New System.Windows.Forms.CheckBox()
        Me.cbDiscontinueWhenDepleted = New System.Windows.Forms.CheckBox()
        Me.btnSuppliers = New System.Windows.Forms.Button()
        Me.btnPriceChecked = New System.Windows.Forms.Button()
        Me.pbPriceChangeDateSet = New System.Windows.Forms.PictureBox()
        Me.btnSupplier = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSubcategory = New System.Windows.Forms.Button()
        Me.btnCategory = New System.Windows.Forms.Button()
        Me.btnOurSKU = New System.Windows.Forms.Button()
        Me.btnManufacturer = New System.Windows.Forms.Button()
        Me.btnEAN = New System.Windows.Forms.Button()
        Me.btnPublish = New System.Windows.Forms.Button()
        Me.btnShippingWeight = New System.Windows.Forms.Button()
        Me.btnManufacturerSKU = New System.Windows.Forms.Button()
        Me.btnSupplierSKU = New System.Windows.Forms.Button()
        Me.btnDescription = New System.Windows.Forms.Button()
        Me.btnRetailMarkup = New System.Windows.Forms.Button()
        Me.btnRetailIncVAT = New System.Windows.Forms.Button()
        Me.btnTradeMarkup = New System.Windows.Forms.Button()
        Me.btnTradeIncVAT = New System.Windows.Forms.Button()
        Me.btnRetailMargin = New System.Windows.Forms.Button()
        Me.btnRetailPrice = New System.Windows.Forms.Button()
        Me.btnTradeMargin = New System.Windows.Forms.Button()
        Me.btnTradePrice = New System.Windows.Forms.Button()
        Me.btnVAT = New System.Windows.Forms.Button()
        Me.btnCostPrice = New System.Windows.Forms.Button()
        Me.btnDiscontinue = New System.Windows.Forms.Button()
        Me.btnAutoDiscontinue = New System.Windows.Forms.Button()
        Me.btnLocation = New System.Windows.Forms.Button()
        Me.btnStockLevel = New System.Windows.Forms.Button()
        Me.btnAmountToReorder = New System.Windows.Forms.Button()
        Me.btnLowStockLevel = New System.Windows.Forms.Button()
        Me.btnReorderWhenLow = New System.Windows.Forms.Button()
        Me.btnEnableStockControl = New System.Windows.Forms.Button()
        Me.btnNotes = New System.Windows.Forms.Button()
        Me.btnLoyaltyPoints = New System.Windows.Forms.Button()
        Me.txtProductConditionNotes = New System.Windows.Forms.TextBox()
        Me.lblConditionNotes = New System.Windows.Forms.Label()
        Me.ddlConditions = New System.Windows.Forms.ComboBox()
        Me.lblCondition = New System.Windows.Forms.Label()
        Me.btnCondition = New System.Windows.Forms.Button()
        Me.btnConditionNotes = New System.Windows.Forms.Button()
        Me.txtTags = New System.Windows.Forms.TextBox()
        Me.lblInfoTags = New System.Windows.Forms.Label()
        Me.btnTags = New System.Windows.Forms.Button()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpDetails = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbPublish = New System.Windows.Forms.CheckBox()
        Me.txtSupplierStockNo = New System.Windows.Forms.TextBox()
        Me.ddlSupplier = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtStockCode = New System.Windows.Forms.TextBox()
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
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblStockLevel = New System.Windows.Forms.Label()
        Me.txtStockLevel = New System.Windows.Forms.TextBox()
        Me.tpCondition = New System.Windows.Forms.TabPage()
        Me.tpNotes = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.tpInfo = New System.Windows.Forms.TabPage()
        Me.pnInfo = New System.Windows.Forms.Panel()
        Me.pnInfoTags = New System.Windows.Forms.Panel()
        Me.tpDiscount = New System.Windows.Forms.TabPage()
        Me.txtLoyaltyPoints = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnFooter = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.pnTopContainer = New System.Windows.Forms.Panel()
        Me.pnHeaderProductBulkEdit = New System.Windows.Forms.Panel()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnHeaderCategoryEdit = New System.Windows.Forms.Panel()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbPriceChangeDateSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnInfoTags.SuspendLayout()
        Me.tpDiscount.SuspendLayout()
        Me.pnFooter.SuspendLayout()
        Me.pnTopContainer.SuspendLayout()
        Me.pnHeaderProductBulkEdit.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(463, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 27
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOk.Location = New System.Drawing.Point(383, 8)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 26
        Me.btnOk.Text = "&Ok"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'cbDiscontinued
        '
        Me.cbDiscontinued.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDiscontinued.Checked = True
        Me.cbDiscontinued.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.cbDiscontinued.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbDiscontinued.Location = New System.Drawing.Point(307, 304)
        Me.cbDiscontinued.Name = "cbDiscontinued"
        Me.cbDiscontinued.Size = New System.Drawing.Size(140, 24)
        Me.cbDiscontinued.TabIndex = 6
        Me.cbDiscontinued.Text = "Discontinue this product"
        Me.cbDiscontinued.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.cbDiscontinued, "Tick to discontinue this item")
        '
        'btnManufacturers
        '
        Me.btnManufacturers.Image = CType(resources.GetObject("btnManufacturers.Image"), System.Drawing.Image)
        Me.btnManufacturers.Location = New System.Drawing.Point(427, 50)
        Me.btnManufacturers.Name = "btnManufacturers"
        Me.btnManufacturers.Size = New System.Drawing.Size(27, 24)
        Me.btnManufacturers.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.btnManufacturers, "Select, add or edit manufacturer...")
        Me.btnManufacturers.UseVisualStyleBackColor = True
        '
        'cbEnableStockControl
        '
        Me.cbEnableStockControl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbEnableStockControl.Checked = True
        Me.cbEnableStockControl.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.cbEnableStockControl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbEnableStockControl.Location = New System.Drawing.Point(64, 19)
        Me.cbEnableStockControl.Name = "cbEnableStockControl"
        Me.cbEnableStockControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbEnableStockControl.Size = New System.Drawing.Size(223, 24)
        Me.cbEnableStockControl.TabIndex = 14
        Me.cbEnableStockControl.Text = "Enable stock control for this product"
        Me.cbEnableStockControl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.cbEnableStockControl, "Tick this box to enable stock control for this product." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This will allow you" & _
        " to set minimum stock levels for " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the product, and will allow the stock level to be " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "automatically control" & _
        "led by Pelviria.")
        Me.cbEnableStockControl.UseVisualStyleBackColor = True
        '
        'cbDiscontinueWhenDepleted
        '
        Me.cbDiscontinueWhenDepleted.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDiscontinueWhenDepleted.Checked = True
        Me.cbDiscontinueWhenDepleted.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.cbDiscontinueWhenDepleted.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbDiscontinueWhenDepleted.Location = New System.Drawing.Point(86, 284)
        Me.cbDiscontinueWhenDepleted.Name = "cbDiscontinueWhenDepleted"
        Me.cbDiscontinueWhenDepleted.Size = New System.Drawing.Size(361, 14)
        Me.cbDiscontinueWhenDepleted.TabIndex = 20
        Me.cbDiscontinueWhenDepleted.Text = "Automatically discontinue this product when stock level reaches zero"
        Me.cbDiscontinueWhenDepleted.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.cbDiscontinueWhenDepleted, "Ticking this option will cause this product to be automatically discontinued when" & _
        " its stock level reaches zero.")
        '
        'btnSuppliers
        '
        Me.btnSuppliers.Image = CType(resources.GetObject("btnSuppliers.Image"), System.Drawing.Image)
        Me.btnSuppliers.Location = New System.Drawing.Point(427, 122)
        Me.btnSuppliers.Name = "btnSuppliers"
        Me.btnSuppliers.Size = New System.Drawing.Size(27, 24)
        Me.btnSuppliers.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.btnSuppliers, "Select, add or edit manufacturer...")
        Me.btnSuppliers.UseVisualStyleBackColor = True
        '
        'btnPriceChecked
        '
        Me.btnPriceChecked.Image = CType(resources.GetObject("btnPriceChecked.Image"), System.Drawing.Image)
        Me.btnPriceChecked.Location = New System.Drawing.Point(323, 32)
        Me.btnPriceChecked.Name = "btnPriceChecked"
        Me.btnPriceChecked.Size = New System.Drawing.Size(23, 23)
        Me.btnPriceChecked.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.btnPriceChecked, "Price Checked" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click to set the last price check" & _
        "ed date of this product to the date and time now.")
        Me.btnPriceChecked.UseVisualStyleBackColor = True
        '
        'pbPriceChangeDateSet
        '
        Me.pbPriceChangeDateSet.Image = CType(resources.GetObject("pbPriceChangeDateSet.Image"), System.Drawing.Image)
        Me.pbPriceChangeDateSet.Location = New System.Drawing.Point(353, 36)
        Me.pbPriceChangeDateSet.Name = "pbPriceChangeDateSet"
        Me.pbPriceChangeDateSet.Size = New System.Drawing.Size(24, 21)
        Me.pbPriceChangeDateSet.TabIndex = 44
        Me.pbPriceChangeDateSet.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbPriceChangeDateSet, "Price checked date set")
        Me.pbPriceChangeDateSet.Visible = False
        '
        'btnSupplier
        '
        Me.btnSupplier.ImageIndex = 0
        Me.btnSupplier.ImageList = Me.ImageList1
        Me.btnSupplier.Location = New System.Drawing.Point(172, 122)
        Me.btnSupplier.Name = "btnSupplier"
        Me.btnSupplier.Size = New System.Drawing.Size(22, 22)
        Me.btnSupplier.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnSupplier, "The current value will be left unchanged for all selected products")
        Me.btnSupplier.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "padlock_green.png")
        Me.ImageList1.Images.SetKeyName(1, "pencil.png")
        Me.ImageList1.Images.SetKeyName(2, "eraser.png")
        '
        'btnSubcategory
        '
        Me.btnSubcategory.ImageIndex = 0
        Me.btnSubcategory.ImageList = Me.ImageList1
        Me.btnSubcategory.Location = New System.Drawing.Point(172, 98)
        Me.btnSubcategory.Name = "btnSubcategory"
        Me.btnSubcategory.Size = New System.Drawing.Size(22, 22)
        Me.btnSubcategory.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnSubcategory, "The current value will be left unchanged for all selected products")
        Me.btnSubcategory.UseVisualStyleBackColor = True
        '
        'btnCategory
        '
        Me.btnCategory.ImageIndex = 0
        Me.btnCategory.ImageList = Me.ImageList1
        Me.btnCategory.Location = New System.Drawing.Point(172, 74)
        Me.btnCategory.Name = "btnCategory"
        Me.btnCategory.Size = New System.Drawing.Size(22, 22)
        Me.btnCategory.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnCategory, "The current value will be left unchanged for all selected products")
        Me.btnCategory.UseVisualStyleBackColor = True
        '
        'btnOurSKU
        '
        Me.btnOurSKU.ImageIndex = 0
        Me.btnOurSKU.ImageList = Me.ImageList1
        Me.btnOurSKU.Location = New System.Drawing.Point(172, 189)
        Me.btnOurSKU.Name = "btnOurSKU"
        Me.btnOurSKU.Size = New System.Drawing.Size(22, 22)
        Me.btnOurSKU.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnOurSKU, "The current value will be left unchanged for all selected products")
        Me.btnOurSKU.UseVisualStyleBackColor = True
        '
        'btnManufacturer
        '
        Me.btnManufacturer.ImageIndex = 0
        Me.btnManufacturer.ImageList = Me.ImageList1
        Me.btnManufacturer.Location = New System.Drawing.Point(172, 50)
        Me.btnManufacturer.Name = "btnManufacturer"
        Me.btnManufacturer.Size = New System.Drawing.Size(22, 22)
        Me.btnManufacturer.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnManufacturer, "The current value will be left unchanged for all selected products")
        Me.btnManufacturer.UseVisualStyleBackColor = True
        '
        'btnEAN
        '
        Me.btnEAN.ImageIndex = 0
        Me.btnEAN.ImageList = Me.ImageList1
        Me.btnEAN.Location = New System.Drawing.Point(172, 243)
        Me.btnEAN.Name = "btnEAN"
        Me.btnEAN.Size = New System.Drawing.Size(22, 22)
        Me.btnEAN.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnEAN, "The current value will be left unchanged for all selected products")
        Me.btnEAN.UseVisualStyleBackColor = True
        '
        'btnPublish
        '
        Me.btnPublish.ImageIndex = 0
        Me.btnPublish.ImageList = Me.ImageList1
        Me.btnPublish.Location = New System.Drawing.Point(344, 304)
        Me.btnPublish.Name = "btnPublish"
        Me.btnPublish.Size = New System.Drawing.Size(22, 22)
        Me.btnPublish.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnPublish, "The current value will be left unchanged for all selected products")
        Me.btnPublish.UseVisualStyleBackColor = True
        '
        'btnShippingWeight
        '
        Me.btnShippingWeight.ImageIndex = 0
        Me.btnShippingWeight.ImageList = Me.ImageList1
        Me.btnShippingWeight.Location = New System.Drawing.Point(172, 277)
        Me.btnShippingWeight.Name = "btnShippingWeight"
        Me.btnShippingWeight.Size = New System.Drawing.Size(22, 22)
        Me.btnShippingWeight.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnShippingWeight, "The current value will be left unchanged for all selected products")
        Me.btnShippingWeight.UseVisualStyleBackColor = True
        '
        'btnManufacturerSKU
        '
        Me.btnManufacturerSKU.ImageIndex = 0
        Me.btnManufacturerSKU.ImageList = Me.ImageList1
        Me.btnManufacturerSKU.Location = New System.Drawing.Point(172, 216)
        Me.btnManufacturerSKU.Name = "btnManufacturerSKU"
        Me.btnManufacturerSKU.Size = New System.Drawing.Size(22, 22)
        Me.btnManufacturerSKU.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnManufacturerSKU, "The current value will be left unchanged for all selected products")
        Me.btnManufacturerSKU.UseVisualStyleBackColor = True
        '
        'btnSupplierSKU
        '
        Me.btnSupplierSKU.ImageIndex = 0
        Me.btnSupplierSKU.ImageList = Me.ImageList1
        Me.btnSupplierSKU.Location = New System.Drawing.Point(172, 162)
        Me.btnSupplierSKU.Name = "btnSupplierSKU"
        Me.btnSupplierSKU.Size = New System.Drawing.Size(22, 22)
        Me.btnSupplierSKU.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnSupplierSKU, "The current value will be left unchanged for all selected products")
        Me.btnSupplierSKU.UseVisualStyleBackColor = True
        '
        'btnDescription
        '
        Me.btnDescription.ImageIndex = 0
        Me.btnDescription.ImageList = Me.ImageList1
        Me.btnDescription.Location = New System.Drawing.Point(172, 24)
        Me.btnDescription.Name = "btnDescription"
        Me.btnDescription.Size = New System.Drawing.Size(22, 22)
        Me.btnDescription.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.btnDescription, "The current value will be left unchanged for all selected products")
        Me.btnDescription.UseVisualStyleBackColor = True
        '
        'btnRetailMarkup
        '
        Me.btnRetailMarkup.ImageIndex = 0
        Me.btnRetailMarkup.ImageList = Me.ImageList1
        Me.btnRetailMarkup.Location = New System.Drawing.Point(324, 235)
        Me.btnRetailMarkup.Name = "btnRetailMarkup"
        Me.btnRetailMarkup.Size = New System.Drawing.Size(22, 22)
        Me.btnRetailMarkup.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.btnRetailMarkup, "The current value will be left unchanged for all selected products")
        Me.btnRetailMarkup.UseVisualStyleBackColor = True
        '
        'btnRetailIncVAT
        '
        Me.btnRetailIncVAT.ImageIndex = 0
        Me.btnRetailIncVAT.ImageList = Me.ImageList1
        Me.btnRetailIncVAT.Location = New System.Drawing.Point(324, 205)
        Me.btnRetailIncVAT.Name = "btnRetailIncVAT"
        Me.btnRetailIncVAT.Size = New System.Drawing.Size(22, 22)
        Me.btnRetailIncVAT.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.btnRetailIncVAT, "The current value will be left unchanged for all selected products")
        Me.btnRetailIncVAT.UseVisualStyleBackColor = True
        '
        'btnTradeMarkup
        '
        Me.btnTradeMarkup.ImageIndex = 0
        Me.btnTradeMarkup.ImageList = Me.ImageList1
        Me.btnTradeMarkup.Location = New System.Drawing.Point(324, 150)
        Me.btnTradeMarkup.Name = "btnTradeMarkup"
        Me.btnTradeMarkup.Size = New System.Drawing.Size(22, 22)
        Me.btnTradeMarkup.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.btnTradeMarkup, "The current value will be left unchanged for all selected products")
        Me.btnTradeMarkup.UseVisualStyleBackColor = True
        '
        'btnTradeIncVAT
        '
        Me.btnTradeIncVAT.ImageIndex = 0
        Me.btnTradeIncVAT.ImageList = Me.ImageList1
        Me.btnTradeIncVAT.Location = New System.Drawing.Point(324, 120)
        Me.btnTradeIncVAT.Name = "btnTradeIncVAT"
        Me.btnTradeIncVAT.Size = New System.Drawing.Size(22, 22)
        Me.btnTradeIncVAT.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.btnTradeIncVAT, "The current value will be left unchanged for all selected products")
        Me.btnTradeIncVAT.UseVisualStyleBackColor = True
        '
        'btnRetailMargin
        '
        Me.btnRetailMargin.ImageIndex = 0
        Me.btnRetailMargin.ImageList = Me.ImageList1
        Me.btnRetailMargin.Location = New System.Drawing.Point(106, 235)
        Me.btnRetailMargin.Name = "btnRetailMargin"
        Me.btnRetailMargin.Size = New System.Drawing.Size(22, 22)
        Me.btnRetailMargin.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.btnRetailMargin, "The current value will be left unchanged for all selected products")
        Me.btnRetailMargin.UseVisualStyleBackColor = True
        '
        'btnRetailPrice
        '
        Me.btnRetailPrice.ImageIndex = 0
        Me.btnRetailPrice.ImageList = Me.ImageList1
        Me.btnRetailPrice.Location = New System.Drawing.Point(106, 205)
        Me.btnRetailPrice.Name = "btnRetailPrice"
        Me.btnRetailPrice.Size = New System.Drawing.Size(22, 22)
        Me.btnRetailPrice.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.btnRetailPrice, "The current value will be left unchanged for all selected products")
        Me.btnRetailPrice.UseVisualStyleBackColor = True
        '
        'btnTradeMargin
        '
        Me.btnTradeMargin.ImageIndex = 0
        Me.btnTradeMargin.ImageList = Me.ImageList1
        Me.btnTradeMargin.Location = New System.Drawing.Point(106, 150)
        Me.btnTradeMargin.Name = "btnTradeMargin"
        Me.btnTradeMargin.Size = New System.Drawing.Size(22, 22)
        Me.btnTradeMargin.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.btnTradeMargin, "The current value will be left unchanged for all selected products")
        Me.btnTradeMargin.UseVisualStyleBackColor = True
        '
        'btnTradePrice
        '
        Me.btnTradePrice.ImageIndex = 0
        Me.btnTradePrice.ImageList = Me.ImageList1
        Me.btnTradePrice.Location = New System.Drawing.Point(106, 120)
        Me.btnTradePrice.Name = "btnTradePrice"
        Me.btnTradePrice.Size = New System.Drawing.Size(22, 22)
        Me.btnTradePrice.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.btnTradePrice, "The current value will be left unchanged for all selected products")
        Me.btnTradePrice.UseVisualStyleBackColor = True
        '
        'btnVAT
        '
        Me.btnVAT.ImageIndex = 0
        Me.btnVAT.ImageList = Me.ImageList1
        Me.btnVAT.Location = New System.Drawing.Point(106, 74)
        Me.btnVAT.Name = "btnVAT"
        Me.btnVAT.Size = New System.Drawing.Size(22, 22)
        Me.btnVAT.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.btnVAT, "The current value will be left unchanged for all selected products")
        Me.btnVAT.UseVisualStyleBackColor = True
        '
        'btnCostPrice
        '
        Me.btnCostPrice.ImageIndex = 0
        Me.btnCostPrice.ImageList = Me.ImageList1
        Me.btnCostPrice.Location = New System.Drawing.Point(106, 32)
        Me.btnCostPrice.Name = "btnCostPrice"
        Me.btnCostPrice.Size = New System.Drawing.Size(22, 22)
        Me.btnCostPrice.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.btnCostPrice, "The current value will be left unchanged for all selected products")
        Me.btnCostPrice.UseVisualStyleBackColor = True
        '
        'btnDiscontinue
        '
        Me.btnDiscontinue.ImageIndex = 0
        Me.btnDiscontinue.ImageList = Me.ImageList1
        Me.btnDiscontinue.Location = New System.Drawing.Point(291, 304)
        Me.btnDiscontinue.Name = "btnDiscontinue"
        Me.btnDiscontinue.Size = New System.Drawing.Size(22, 22)
        Me.btnDiscontinue.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.btnDiscontinue, "The current value will be left unchanged for all selected products")
        Me.btnDiscontinue.UseVisualStyleBackColor = True
        '
        'btnAutoDiscontinue
        '
        Me.btnAutoDiscontinue.ImageIndex = 0
        Me.btnAutoDiscontinue.ImageList = Me.ImageList1
        Me.btnAutoDiscontinue.Location = New System.Drawing.Point(79, 279)
        Me.btnAutoDiscontinue.Name = "btnAutoDiscontinue"
        Me.btnAutoDiscontinue.Size = New System.Drawing.Size(22, 22)
        Me.btnAutoDiscontinue.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.btnAutoDiscontinue, "The current value will be left unchanged for all selected products")
        Me.btnAutoDiscontinue.UseVisualStyleBackColor = True
        '
        'btnLocation
        '
        Me.btnLocation.ImageIndex = 0
        Me.btnLocation.ImageList = Me.ImageList1
        Me.btnLocation.Location = New System.Drawing.Point(226, 81)
        Me.btnLocation.Name = "btnLocation"
        Me.btnLocation.Size = New System.Drawing.Size(22, 22)
        Me.btnLocation.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.btnLocation, "The current value will be left unchanged for all selected products")
        Me.btnLocation.UseVisualStyleBackColor = True
        '
        'btnStockLevel
        '
        Me.btnStockLevel.ImageIndex = 0
        Me.btnStockLevel.ImageList = Me.ImageList1
        Me.btnStockLevel.Location = New System.Drawing.Point(226, 22)
        Me.btnStockLevel.Name = "btnStockLevel"
        Me.btnStockLevel.Size = New System.Drawing.Size(22, 22)
        Me.btnStockLevel.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.btnStockLevel, "The current value will be left unchanged for all selected products")
        Me.btnStockLevel.UseVisualStyleBackColor = True
        '
        'btnAmountToReorder
        '
        Me.btnAmountToReorder.ImageIndex = 0
        Me.btnAmountToReorder.ImageList = Me.ImageList1
        Me.btnAmountToReorder.Location = New System.Drawing.Point(50, 118)
        Me.btnAmountToReorder.Name = "btnAmountToReorder"
        Me.btnAmountToReorder.Size = New System.Drawing.Size(22, 22)
        Me.btnAmountToReorder.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.btnAmountToReorder, "The current value will be left unchanged for all selected products")
        Me.btnAmountToReorder.UseVisualStyleBackColor = True
        '
        'btnLowStockLevel
        '
        Me.btnLowStockLevel.ImageIndex = 0
        Me.btnLowStockLevel.ImageList = Me.ImageList1
        Me.btnLowStockLevel.Location = New System.Drawing.Point(64, 83)
        Me.btnLowStockLevel.Name = "btnLowStockLevel"
        Me.btnLowStockLevel.Size = New System.Drawing.Size(22, 22)
        Me.btnLowStockLevel.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.btnLowStockLevel, "The current value will be left unchanged for all selected products")
        Me.btnLowStockLevel.UseVisualStyleBackColor = True
        '
        'btnReorderWhenLow
        '
        Me.btnReorderWhenLow.ImageIndex = 0
        Me.btnReorderWhenLow.ImageList = Me.ImageList1
        Me.btnReorderWhenLow.Location = New System.Drawing.Point(121, 51)
        Me.btnReorderWhenLow.Name = "btnReorderWhenLow"
        Me.btnReorderWhenLow.Size = New System.Drawing.Size(22, 22)
        Me.btnReorderWhenLow.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.btnReorderWhenLow, "The current value will be left unchanged for all selected products")
        Me.btnReorderWhenLow.UseVisualStyleBackColor = True
        '
        'btnEnableStockControl
        '
        Me.btnEnableStockControl.ImageIndex = 0
        Me.btnEnableStockControl.ImageList = Me.ImageList1
        Me.btnEnableStockControl.Location = New System.Drawing.Point(75, 19)
        Me.btnEnableStockControl.Name = "btnEnableStockControl"
        Me.btnEnableStockControl.Size = New System.Drawing.Size(22, 22)
        Me.btnEnableStockControl.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.btnEnableStockControl, "The current value will be left unchanged for all selected products")
        Me.btnEnableStockControl.UseVisualStyleBackColor = True
        '
        'btnNotes
        '
        Me.btnNotes.ImageIndex = 0
        Me.btnNotes.ImageList = Me.ImageList1
        Me.btnNotes.Location = New System.Drawing.Point(10, 16)
        Me.btnNotes.Name = "btnNotes"
        Me.btnNotes.Size = New System.Drawing.Size(22, 22)
        Me.btnNotes.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.btnNotes, "The current value will be left unchanged for all selected products")
        Me.btnNotes.UseVisualStyleBackColor = True
        '
        'btnLoyaltyPoints
        '
        Me.btnLoyaltyPoints.ImageIndex = 0
        Me.btnLoyaltyPoints.ImageList = Me.ImageList1
        Me.btnLoyaltyPoints.Location = New System.Drawing.Point(52, 52)
        Me.btnLoyaltyPoints.Name = "btnLoyaltyPoints"
        Me.btnLoyaltyPoints.Size = New System.Drawing.Size(22, 22)
        Me.btnLoyaltyPoints.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.btnLoyaltyPoints, "The current value will be left unchanged for all selected products")
        Me.btnLoyaltyPoints.UseVisualStyleBackColor = True
        '
        'txtProductConditionNotes
        '
        Me.txtProductConditionNotes.Location = New System.Drawing.Point(59, 74)
        Me.txtProductConditionNotes.Multiline = True
        Me.txtProductConditionNotes.Name = "txtProductConditionNotes"
        Me.txtProductConditionNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtProductConditionNotes.Size = New System.Drawing.Size(452, 251)
        Me.txtProductConditionNotes.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtProductConditionNotes, resources.GetString("txtProductConditionNotes.ToolTip"))
        '
        'lblConditionNotes
        '
        Me.lblConditionNotes.AutoSize = True
        Me.lblConditionNotes.Location = New System.Drawing.Point(26, 53)
        Me.lblConditionNotes.Name = "lblConditionNotes"
        Me.lblConditionNotes.Size = New System.Drawing.Size(150, 13)
        Me.lblConditionNotes.TabIndex = 6
        Me.lblConditionNotes.Text = "Notes about product condition"
        Me.ToolTip1.SetToolTip(Me.lblConditionNotes, resources.GetString("lblConditionNotes.ToolTip"))
        '
        'ddlConditions
        '
        Me.ddlConditions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlConditions.FormattingEnabled = True
        Me.ddlConditions.Location = New System.Drawing.Point(151, 17)
        Me.ddlConditions.Name = "ddlConditions"
        Me.ddlConditions.Size = New System.Drawing.Size(197, 21)
        Me.ddlConditions.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.ddlConditions, "Here you can select the condition of the product being sold e.g. New, Used etc...")
        '
        'lblCondition
        '
        Me.lblCondition.AutoSize = True
        Me.lblCondition.Location = New System.Drawing.Point(26, 20)
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.Size = New System.Drawing.Size(91, 13)
        Me.lblCondition.TabIndex = 4
        Me.lblCondition.Text = "Product Condition"
        Me.ToolTip1.SetToolTip(Me.lblCondition, "Here you can select the condition of the product being sold e.g. New, Used etc...")
        '
        'btnCondition
        '
        Me.btnCondition.ImageIndex = 0
        Me.btnCondition.ImageList = Me.ImageList1
        Me.btnCondition.Location = New System.Drawing.Point(123, 16)
        Me.btnCondition.Name = "btnCondition"
        Me.btnCondition.Size = New System.Drawing.Size(22, 22)
        Me.btnCondition.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.btnCondition, "The current value will be left unchanged for all selected products")
        Me.btnCondition.UseVisualStyleBackColor = True
        '
        'btnConditionNotes
        '
        Me.btnConditionNotes.ImageIndex = 0
        Me.btnConditionNotes.ImageList = Me.ImageList1
        Me.btnConditionNotes.Location = New System.Drawing.Point(29, 74)
        Me.btnConditionNotes.Name = "btnConditionNotes"
        Me.btnConditionNotes.Size = New System.Drawing.Size(22, 22)
        Me.btnConditionNotes.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.btnConditionNotes, "The current value will be left unchanged for all selected products")
        Me.btnConditionNotes.UseVisualStyleBackColor = True
        '
        'txtTags
        '
        Me.txtTags.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTags.Location = New System.Drawing.Point(87, 13)
        Me.txtTags.Name = "txtTags"
        Me.txtTags.Size = New System.Drawing.Size(426, 20)
        Me.txtTags.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtTags, resources.GetString("txtTags.ToolTip"))
        '
        'lblInfoTags
        '
        Me.lblInfoTags.AutoSize = True
        Me.lblInfoTags.Location = New System.Drawing.Point(24, 16)
        Me.lblInfoTags.Name = "lblInfoTags"
        Me.lblInfoTags.Size = New System.Drawing.Size(31, 13)
        Me.lblInfoTags.TabIndex = 6
        Me.lblInfoTags.Text = "Tags"
        Me.ToolTip1.SetToolTip(Me.lblInfoTags, resources.GetString("lblInfoTags.ToolTip"))
        '
        'btnTags
        '
        Me.btnTags.ImageIndex = 0
        Me.btnTags.ImageList = Me.ImageList1
        Me.btnTags.Location = New System.Drawing.Point(59, 12)
        Me.btnTags.Name = "btnTags"
        Me.btnTags.Size = New System.Drawing.Size(22, 22)
        Me.btnTags.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.btnTags, "The current value will be left unchanged for all selected products")
        Me.btnTags.UseVisualStyleBackColor = True
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.information_48
        Me.PictureBox5.Location = New System.Drawing.Point(59, 123)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(53, 53)
        Me.PictureBox5.TabIndex = 1
        Me.PictureBox5.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox5, "Pelviria does not currently support bulk editing of product image and HTML descript" & _
        "ion." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "However you can bulk edit product tags below.")
        '
        'Label21
        '
        Me.Label21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label21.Location = New System.Drawing.Point(0, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(537, 296)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Bulk Editing of Product Info (HTML Description and Image) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "not curren" & _
    "tly supported."
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label21, "Pelviria does not currently support bulk editing of product image and HTML descript" & _
        "ion." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "However you can bulk edit product tags below.")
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
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(0, 173)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(545, 369)
        Me.TabControl1.TabIndex = 0
        '
        'tpDetails
        '
        Me.tpDetails.Controls.Add(Me.GroupBox1)
        Me.tpDetails.Location = New System.Drawing.Point(4, 22)
        Me.tpDetails.Name = "tpDetails"
        Me.tpDetails.Size = New System.Drawing.Size(537, 343)
        Me.tpDetails.TabIndex = 0
        Me.tpDetails.Text = "Details"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnSupplier)
        Me.GroupBox1.Controls.Add(Me.btnSubcategory)
        Me.GroupBox1.Controls.Add(Me.btnCategory)
        Me.GroupBox1.Controls.Add(Me.btnOurSKU)
        Me.GroupBox1.Controls.Add(Me.btnManufacturer)
        Me.GroupBox1.Controls.Add(Me.btnEAN)
        Me.GroupBox1.Controls.Add(Me.btnPublish)
        Me.GroupBox1.Controls.Add(Me.btnShippingWeight)
        Me.GroupBox1.Controls.Add(Me.btnManufacturerSKU)
        Me.GroupBox1.Controls.Add(Me.btnSupplierSKU)
        Me.GroupBox1.Controls.Add(Me.btnDescription)
        Me.GroupBox1.Controls.Add(Me.btnSuppliers)
        Me.GroupBox1.Controls.Add(Me.cbPublish)
        Me.GroupBox1.Controls.Add(Me.btnManufacturers)
        Me.GroupBox1.Controls.Add(Me.txtSupplierStockNo)
        Me.GroupBox1.Controls.Add(Me.ddlSupplier)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtStockCode)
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
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(521, 331)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Product Details"
        '
        'cbPublish
        '
        Me.cbPublish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbPublish.AutoSize = True
        Me.cbPublish.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbPublish.Checked = True
        Me.cbPublish.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.cbPublish.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbPublish.Location = New System.Drawing.Point(355, 307)
        Me.cbPublish.Name = "cbPublish"
        Me.cbPublish.Size = New System.Drawing.Size(66, 18)
        Me.cbPublish.TabIndex = 21
        Me.cbPublish.Text = "Publish"
        Me.cbPublish.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbPublish.UseVisualStyleBackColor = True
        '
        'txtSupplierStockNo
        '
        Me.txtSupplierStockNo.Location = New System.Drawing.Point(198, 163)
        Me.txtSupplierStockNo.MaxLength = 50
        Me.txtSupplierStockNo.Multiline = True
        Me.txtSupplierStockNo.Name = "txtSupplierStockNo"
        Me.txtSupplierStockNo.Size = New System.Drawing.Size(223, 20)
        Me.txtSupplierStockNo.TabIndex = 5
        '
        'ddlSupplier
        '
        Me.ddlSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSupplier.Location = New System.Drawing.Point(198, 123)
        Me.ddlSupplier.Name = "ddlSupplier"
        Me.ddlSupplier.Size = New System.Drawing.Size(223, 21)
        Me.ddlSupplier.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(70, 166)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 13)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "Supplier Stock No."
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(70, 123)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Supplier"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(70, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Our Stock Code"
        '
        'txtStockCode
        '
        Me.txtStockCode.Location = New System.Drawing.Point(198, 190)
        Me.txtStockCode.MaxLength = 50
        Me.txtStockCode.Name = "txtStockCode"
        Me.txtStockCode.Size = New System.Drawing.Size(223, 20)
        Me.txtStockCode.TabIndex = 6
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(70, 75)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(104, 16)
        Me.Label30.TabIndex = 7
        Me.Label30.Text = "Category"
        '
        'ddlCategory
        '
        Me.ddlCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCategory.Location = New System.Drawing.Point(198, 75)
        Me.ddlCategory.Name = "ddlCategory"
        Me.ddlCategory.Size = New System.Drawing.Size(223, 21)
        Me.ddlCategory.TabIndex = 2
        '
        'txtManuStockCode
        '
        Me.txtManuStockCode.Location = New System.Drawing.Point(198, 217)
        Me.txtManuStockCode.MaxLength = 50
        Me.txtManuStockCode.Name = "txtManuStockCode"
        Me.txtManuStockCode.Size = New System.Drawing.Size(223, 20)
        Me.txtManuStockCode.TabIndex = 7
        '
        'txtShippingWeight
        '
        Me.txtShippingWeight.Location = New System.Drawing.Point(198, 278)
        Me.txtShippingWeight.MaxLength = 50
        Me.txtShippingWeight.Name = "txtShippingWeight"
        Me.txtShippingWeight.Size = New System.Drawing.Size(223, 20)
        Me.txtShippingWeight.TabIndex = 8
        '
        'txtEANNo
        '
        Me.txtEANNo.Location = New System.Drawing.Point(198, 244)
        Me.txtEANNo.MaxLength = 50
        Me.txtEANNo.Name = "txtEANNo"
        Me.txtEANNo.Size = New System.Drawing.Size(223, 20)
        Me.txtEANNo.TabIndex = 8
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(70, 25)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(104, 16)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(198, 25)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(223, 20)
        Me.txtDescription.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(70, 278)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 16)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Shipping Weight"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(70, 244)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(104, 16)
        Me.Label32.TabIndex = 5
        Me.Label32.Text = "EAN No."
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(70, 99)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(104, 16)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Subcategory"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(70, 217)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 16)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "Manu. Stock Code"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(70, 51)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(104, 16)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Manufacturer"
        '
        'ddlManufacturer
        '
        Me.ddlManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlManufacturer.Location = New System.Drawing.Point(198, 51)
        Me.ddlManufacturer.Name = "ddlManufacturer"
        Me.ddlManufacturer.Size = New System.Drawing.Size(223, 21)
        Me.ddlManufacturer.TabIndex = 1
        '
        'ddlSubcategory
        '
        Me.ddlSubcategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSubcategory.Location = New System.Drawing.Point(198, 99)
        Me.ddlSubcategory.Name = "ddlSubcategory"
        Me.ddlSubcategory.Size = New System.Drawing.Size(223, 21)
        Me.ddlSubcategory.TabIndex = 3
        '
        'tpPricing
        '
        Me.tpPricing.Controls.Add(Me.GroupBox3)
        Me.tpPricing.Location = New System.Drawing.Point(4, 22)
        Me.tpPricing.Name = "tpPricing"
        Me.tpPricing.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPricing.Size = New System.Drawing.Size(537, 343)
        Me.tpPricing.TabIndex = 3
        Me.tpPricing.Text = "Pricing"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnRetailMarkup)
        Me.GroupBox3.Controls.Add(Me.btnRetailIncVAT)
        Me.GroupBox3.Controls.Add(Me.btnTradeMarkup)
        Me.GroupBox3.Controls.Add(Me.btnTradeIncVAT)
        Me.GroupBox3.Controls.Add(Me.btnRetailMargin)
        Me.GroupBox3.Controls.Add(Me.btnRetailPrice)
        Me.GroupBox3.Controls.Add(Me.btnTradeMargin)
        Me.GroupBox3.Controls.Add(Me.btnTradePrice)
        Me.GroupBox3.Controls.Add(Me.btnVAT)
        Me.GroupBox3.Controls.Add(Me.btnCostPrice)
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
        Me.GroupBox3.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(521, 331)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Pricing"
        '
        'lblRetailVAT
        '
        Me.lblRetailVAT.AutoSize = True
        Me.lblRetailVAT.Location = New System.Drawing.Point(449, 209)
        Me.lblRetailVAT.Name = "lblRetailVAT"
        Me.lblRetailVAT.Size = New System.Drawing.Size(46, 13)
        Me.lblRetailVAT.TabIndex = 42
        Me.lblRetailVAT.Text = "Inc VAT"
        '
        'lblTradeVAT
        '
        Me.lblTradeVAT.AutoSize = True
        Me.lblTradeVAT.Location = New System.Drawing.Point(449, 124)
        Me.lblTradeVAT.Name = "lblTradeVAT"
        Me.lblTradeVAT.Size = New System.Drawing.Size(46, 13)
        Me.lblTradeVAT.TabIndex = 41
        Me.lblTradeVAT.Text = "Inc VAT"
        '
        'txtRetailIncVAT
        '
        Me.txtRetailIncVAT.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailIncVAT.Location = New System.Drawing.Point(350, 206)
        Me.txtRetailIncVAT.MaxLength = 12
        Me.txtRetailIncVAT.Name = "txtRetailIncVAT"
        Me.txtRetailIncVAT.Size = New System.Drawing.Size(93, 20)
        Me.txtRetailIncVAT.TabIndex = 7
        '
        'txtTradeIncVAT
        '
        Me.txtTradeIncVAT.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradeIncVAT.Location = New System.Drawing.Point(350, 121)
        Me.txtTradeIncVAT.MaxLength = 12
        Me.txtTradeIncVAT.Name = "txtTradeIncVAT"
        Me.txtTradeIncVAT.Size = New System.Drawing.Size(93, 20)
        Me.txtTradeIncVAT.TabIndex = 3
        '
        'txtRetailMarkup
        '
        Me.txtRetailMarkup.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailMarkup.Location = New System.Drawing.Point(350, 236)
        Me.txtRetailMarkup.MaxLength = 15
        Me.txtRetailMarkup.Name = "txtRetailMarkup"
        Me.txtRetailMarkup.Size = New System.Drawing.Size(93, 20)
        Me.txtRetailMarkup.TabIndex = 9
        '
        'txtTradeMarkup
        '
        Me.txtTradeMarkup.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradeMarkup.Location = New System.Drawing.Point(350, 151)
        Me.txtTradeMarkup.MaxLength = 15
        Me.txtTradeMarkup.Name = "txtTradeMarkup"
        Me.txtTradeMarkup.Size = New System.Drawing.Size(93, 20)
        Me.txtTradeMarkup.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(247, 154)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 23)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Markup %"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(252, 239)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 23)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Markup %"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRetailMargin
        '
        Me.txtRetailMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailMargin.Location = New System.Drawing.Point(132, 236)
        Me.txtRetailMargin.MaxLength = 15
        Me.txtRetailMargin.Name = "txtRetailMargin"
        Me.txtRetailMargin.Size = New System.Drawing.Size(93, 20)
        Me.txtRetailMargin.TabIndex = 8
        '
        'txtTradeMargin
        '
        Me.txtTradeMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradeMargin.Location = New System.Drawing.Point(132, 151)
        Me.txtTradeMargin.MaxLength = 15
        Me.txtTradeMargin.Name = "txtTradeMargin"
        Me.txtTradeMargin.Size = New System.Drawing.Size(93, 20)
        Me.txtTradeMargin.TabIndex = 4
        '
        'ddlVatRates
        '
        Me.ddlVatRates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlVatRates.Location = New System.Drawing.Point(132, 75)
        Me.ddlVatRates.Name = "ddlVatRates"
        Me.ddlVatRates.Size = New System.Drawing.Size(177, 21)
        Me.ddlVatRates.TabIndex = 1
        Me.ddlVatRates.Tag = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(35, 154)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 23)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Margin %"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(23, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 23)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Trade Price (ex.VAT)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTradePrice
        '
        Me.txtTradePrice.BackColor = System.Drawing.SystemColors.Window
        Me.txtTradePrice.Location = New System.Drawing.Point(132, 121)
        Me.txtTradePrice.MaxLength = 12
        Me.txtTradePrice.Name = "txtTradePrice"
        Me.txtTradePrice.Size = New System.Drawing.Size(177, 20)
        Me.txtTradePrice.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(45, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Cost Price"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(26, 209)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 23)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Retail Price (ex.VAT)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(34, 239)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 23)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Margin %"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVatRate
        '
        Me.lblVatRate.Location = New System.Drawing.Point(40, 78)
        Me.lblVatRate.Name = "lblVatRate"
        Me.lblVatRate.Size = New System.Drawing.Size(60, 23)
        Me.lblVatRate.TabIndex = 26
        Me.lblVatRate.Text = "VAT"
        Me.lblVatRate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCostPrice
        '
        Me.txtCostPrice.BackColor = System.Drawing.SystemColors.Window
        Me.txtCostPrice.Location = New System.Drawing.Point(132, 33)
        Me.txtCostPrice.MaxLength = 12
        Me.txtCostPrice.Name = "txtCostPrice"
        Me.txtCostPrice.Size = New System.Drawing.Size(177, 20)
        Me.txtCostPrice.TabIndex = 0
        '
        'txtRetailPrice
        '
        Me.txtRetailPrice.BackColor = System.Drawing.SystemColors.Window
        Me.txtRetailPrice.Location = New System.Drawing.Point(132, 206)
        Me.txtRetailPrice.MaxLength = 12
        Me.txtRetailPrice.Name = "txtRetailPrice"
        Me.txtRetailPrice.Size = New System.Drawing.Size(175, 20)
        Me.txtRetailPrice.TabIndex = 6
        '
        'tpStockLevels
        '
        Me.tpStockLevels.Controls.Add(Me.GroupBox4)
        Me.tpStockLevels.Location = New System.Drawing.Point(4, 22)
        Me.tpStockLevels.Name = "tpStockLevels"
        Me.tpStockLevels.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStockLevels.Size = New System.Drawing.Size(537, 343)
        Me.tpStockLevels.TabIndex = 4
        Me.tpStockLevels.Text = "Stock Levels"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.btnDiscontinue)
        Me.GroupBox4.Controls.Add(Me.btnAutoDiscontinue)
        Me.GroupBox4.Controls.Add(Me.btnLocation)
        Me.GroupBox4.Controls.Add(Me.btnStockLevel)
        Me.GroupBox4.Controls.Add(Me.cbDiscontinueWhenDepleted)
        Me.GroupBox4.Controls.Add(Me.ddlLocation)
        Me.GroupBox4.Controls.Add(Me.gbStockControl)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.lblStockLevel)
        Me.GroupBox4.Controls.Add(Me.txtStockLevel)
        Me.GroupBox4.Controls.Add(Me.cbDiscontinued)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(521, 331)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Stock Levels"
        '
        'ddlLocation
        '
        Me.ddlLocation.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddlLocation.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddlLocation.FormattingEnabled = True
        Me.ddlLocation.Location = New System.Drawing.Point(252, 82)
        Me.ddlLocation.Name = "ddlLocation"
        Me.ddlLocation.Size = New System.Drawing.Size(195, 21)
        Me.ddlLocation.TabIndex = 19
        '
        'gbStockControl
        '
        Me.gbStockControl.Controls.Add(Me.btnAmountToReorder)
        Me.gbStockControl.Controls.Add(Me.btnLowStockLevel)
        Me.gbStockControl.Controls.Add(Me.btnReorderWhenLow)
        Me.gbStockControl.Controls.Add(Me.btnEnableStockControl)
        Me.gbStockControl.Controls.Add(Me.cbReorderWhenLow)
        Me.gbStockControl.Controls.Add(Me.txtReorderLevel)
        Me.gbStockControl.Controls.Add(Me.lblMinStockLevel)
        Me.gbStockControl.Controls.Add(Me.cbEnableStockControl)
        Me.gbStockControl.Controls.Add(Me.lblReorderAmount)
        Me.gbStockControl.Controls.Add(Me.txtReorderAmount)
        Me.gbStockControl.Location = New System.Drawing.Point(65, 112)
        Me.gbStockControl.Name = "gbStockControl"
        Me.gbStockControl.Size = New System.Drawing.Size(382, 161)
        Me.gbStockControl.TabIndex = 17
        Me.gbStockControl.TabStop = False
        Me.gbStockControl.Text = "Stock Control"
        '
        'cbReorderWhenLow
        '
        Me.cbReorderWhenLow.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbReorderWhenLow.Checked = True
        Me.cbReorderWhenLow.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.cbReorderWhenLow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbReorderWhenLow.Location = New System.Drawing.Point(95, 51)
        Me.cbReorderWhenLow.Name = "cbReorderWhenLow"
        Me.cbReorderWhenLow.Size = New System.Drawing.Size(192, 24)
        Me.cbReorderWhenLow.TabIndex = 1
        Me.cbReorderWhenLow.Text = "Reorder When Stock Low"
        Me.cbReorderWhenLow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtReorderLevel
        '
        Me.txtReorderLevel.Location = New System.Drawing.Point(187, 85)
        Me.txtReorderLevel.Name = "txtReorderLevel"
        Me.txtReorderLevel.Size = New System.Drawing.Size(100, 20)
        Me.txtReorderLevel.TabIndex = 2
        '
        'lblMinStockLevel
        '
        Me.lblMinStockLevel.AutoSize = True
        Me.lblMinStockLevel.Location = New System.Drawing.Point(87, 88)
        Me.lblMinStockLevel.Name = "lblMinStockLevel"
        Me.lblMinStockLevel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblMinStockLevel.Size = New System.Drawing.Size(87, 13)
        Me.lblMinStockLevel.TabIndex = 0
        Me.lblMinStockLevel.Text = "Low Stock Level"
        Me.lblMinStockLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReorderAmount
        '
        Me.lblReorderAmount.AutoSize = True
        Me.lblReorderAmount.Location = New System.Drawing.Point(75, 123)
        Me.lblReorderAmount.Name = "lblReorderAmount"
        Me.lblReorderAmount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblReorderAmount.Size = New System.Drawing.Size(99, 13)
        Me.lblReorderAmount.TabIndex = 6
        Me.lblReorderAmount.Text = "Amount to Re-order"
        Me.lblReorderAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtReorderAmount
        '
        Me.txtReorderAmount.Location = New System.Drawing.Point(187, 120)
        Me.txtReorderAmount.Name = "txtReorderAmount"
        Me.txtReorderAmount.Size = New System.Drawing.Size(100, 20)
        Me.txtReorderAmount.TabIndex = 3
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(65, 83)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label13.Size = New System.Drawing.Size(153, 17)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Location"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStockLevel
        '
        Me.lblStockLevel.Location = New System.Drawing.Point(65, 24)
        Me.lblStockLevel.Name = "lblStockLevel"
        Me.lblStockLevel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblStockLevel.Size = New System.Drawing.Size(153, 17)
        Me.lblStockLevel.TabIndex = 10
        Me.lblStockLevel.Text = "Stock Level"
        Me.lblStockLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtStockLevel
        '
        Me.txtStockLevel.BackColor = System.Drawing.SystemColors.Window
        Me.txtStockLevel.Location = New System.Drawing.Point(252, 23)
        Me.txtStockLevel.MaxLength = 9
        Me.txtStockLevel.Name = "txtStockLevel"
        Me.txtStockLevel.Size = New System.Drawing.Size(100, 20)
        Me.txtStockLevel.TabIndex = 0
        '
        'tpCondition
        '
        Me.tpCondition.BackColor = System.Drawing.SystemColors.Control
        Me.tpCondition.Controls.Add(Me.btnConditionNotes)
        Me.tpCondition.Controls.Add(Me.btnCondition)
        Me.tpCondition.Controls.Add(Me.txtProductConditionNotes)
        Me.tpCondition.Controls.Add(Me.lblConditionNotes)
        Me.tpCondition.Controls.Add(Me.ddlConditions)
        Me.tpCondition.Controls.Add(Me.lblCondition)
        Me.tpCondition.Location = New System.Drawing.Point(4, 22)
        Me.tpCondition.Name = "tpCondition"
        Me.tpCondition.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCondition.Size = New System.Drawing.Size(537, 343)
        Me.tpCondition.TabIndex = 7
        Me.tpCondition.Text = "Condition"
        '
        'tpNotes
        '
        Me.tpNotes.Controls.Add(Me.GroupBox2)
        Me.tpNotes.Location = New System.Drawing.Point(4, 22)
        Me.tpNotes.Name = "tpNotes"
        Me.tpNotes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNotes.Size = New System.Drawing.Size(537, 343)
        Me.tpNotes.TabIndex = 5
        Me.tpNotes.Text = "Notes"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnNotes)
        Me.GroupBox2.Controls.Add(Me.txtNotes)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(521, 330)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Notes"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(38, 17)
        Me.txtNotes.MaxLength = 255
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(477, 307)
        Me.txtNotes.TabIndex = 17
        '
        'tpInfo
        '
        Me.tpInfo.BackColor = System.Drawing.SystemColors.Control
        Me.tpInfo.Controls.Add(Me.pnInfo)
        Me.tpInfo.Controls.Add(Me.pnInfoTags)
        Me.tpInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpInfo.Name = "tpInfo"
        Me.tpInfo.Size = New System.Drawing.Size(537, 343)
        Me.tpInfo.TabIndex = 1
        Me.tpInfo.Text = "Info"
        '
        'pnInfo
        '
        Me.pnInfo.Controls.Add(Me.PictureBox5)
        Me.pnInfo.Controls.Add(Me.Label21)
        Me.pnInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnInfo.Name = "pnInfo"
        Me.pnInfo.Size = New System.Drawing.Size(537, 296)
        Me.pnInfo.TabIndex = 4
        '
        'pnInfoTags
        '
        Me.pnInfoTags.Controls.Add(Me.btnTags)
        Me.pnInfoTags.Controls.Add(Me.txtTags)
        Me.pnInfoTags.Controls.Add(Me.lblInfoTags)
        Me.pnInfoTags.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnInfoTags.Location = New System.Drawing.Point(0, 296)
        Me.pnInfoTags.Name = "pnInfoTags"
        Me.pnInfoTags.Size = New System.Drawing.Size(537, 47)
        Me.pnInfoTags.TabIndex = 5
        '
        'tpDiscount
        '
        Me.tpDiscount.BackColor = System.Drawing.SystemColors.Control
        Me.tpDiscount.Controls.Add(Me.btnLoyaltyPoints)
        Me.tpDiscount.Controls.Add(Me.txtLoyaltyPoints)
        Me.tpDiscount.Controls.Add(Me.Label11)
        Me.tpDiscount.Location = New System.Drawing.Point(4, 22)
        Me.tpDiscount.Name = "tpDiscount"
        Me.tpDiscount.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDiscount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tpDiscount.Size = New System.Drawing.Size(537, 343)
        Me.tpDiscount.TabIndex = 6
        Me.tpDiscount.Text = "Discounts"
        '
        'txtLoyaltyPoints
        '
        Me.txtLoyaltyPoints.Location = New System.Drawing.Point(193, 54)
        Me.txtLoyaltyPoints.Name = "txtLoyaltyPoints"
        Me.txtLoyaltyPoints.Size = New System.Drawing.Size(204, 20)
        Me.txtLoyaltyPoints.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(75, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Product Loyalty Points"
        '
        'pnFooter
        '
        Me.pnFooter.Controls.Add(Me.btnCancel)
        Me.pnFooter.Controls.Add(Me.btnOk)
        Me.pnFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnFooter.Location = New System.Drawing.Point(0, 542)
        Me.pnFooter.Name = "pnFooter"
        Me.pnFooter.Size = New System.Drawing.Size(545, 40)
        Me.pnFooter.TabIndex = 7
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
        'pnTopContainer
        '
        Me.pnTopContainer.Controls.Add(Me.pnHeaderProductBulkEdit)
        Me.pnTopContainer.Controls.Add(Me.pnHeaderCategoryEdit)
        Me.pnTopContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnTopContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnTopContainer.Name = "pnTopContainer"
        Me.pnTopContainer.Size = New System.Drawing.Size(545, 173)
        Me.pnTopContainer.TabIndex = 8
        '
        'pnHeaderProductBulkEdit
        '
        Me.pnHeaderProductBulkEdit.BackColor = System.Drawing.Color.White
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.PelviriaHelpButton1)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.PictureBox4)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.PictureBox3)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.PictureBox2)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.Label20)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.Label19)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.Label18)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.Label17)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.Label16)
        Me.pnHeaderProductBulkEdit.Controls.Add(Me.PictureBox1)
        Me.pnHeaderProductBulkEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnHeaderProductBulkEdit.Location = New System.Drawing.Point(0, 0)
        Me.pnHeaderProductBulkEdit.Name = "pnHeaderProductBulkEdit"
        Me.pnHeaderProductBulkEdit.Size = New System.Drawing.Size(545, 173)
        Me.pnHeaderProductBulkEdit.TabIndex = 0
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://help.example/Help/products_editing_multiple_products"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(522, 7)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 5
        Me.PelviriaHelpButton1.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(272, 147)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox4.TabIndex = 3
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(379, 147)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox3.TabIndex = 3
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(102, 147)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(13, 13)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(287, 147)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "= Edit Value"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(394, 147)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(110, 13)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "= Erase or Zero Value"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(116, 147)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(135, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "= Leave Value Unchanged"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(99, 30)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(422, 112)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = resources.GetString("Label17.Text")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(99, 12)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(117, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Product Bulk Editor"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(71, 72)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'pnHeaderCategoryEdit
        '
        Me.pnHeaderCategoryEdit.BackColor = System.Drawing.Color.White
        Me.pnHeaderCategoryEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnHeaderCategoryEdit.Location = New System.Drawing.Point(0, 0)
        Me.pnHeaderCategoryEdit.Name = "pnHeaderCategoryEdit"
        Me.pnHeaderCategoryEdit.Size = New System.Drawing.Size(545, 173)
        Me.pnHeaderCategoryEdit.TabIndex = 1
        '
        'frmProductBulkEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(545, 582)
        Me.Controls.Add(Me.pnTopContainer)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(448, 400)
        Me.Name = "frmProductBulkEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmStockBulkEditCategoryDefaultsForm"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbPriceChangeDateSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.pnInfoTags.ResumeLayout(False)
        Me.pnInfoTags.PerformLayout()
        Me.tpDiscount.ResumeLayout(False)
        Me.tpDiscount.PerformLayout()
        Me.pnFooter.ResumeLayout(False)
        Me.pnTopContainer.ResumeLayout(False)
        Me.pnHeaderProductBulkEdit.ResumeLayout(False)
        Me.pnHeaderProductBulkEdit.PerformLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
