Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'txtProductInfoResizeHeight
        '
        Me.txtProductInfoResizeHeight.Name = "txtProductInfoResizeHeight"
        Me.txtProductInfoResizeHeight.ReadOnly = True
        Me.txtProductInfoResizeHeight.Size = New System.Drawing.Size(96, 31)
        Me.txtProductInfoResizeHeight.TabIndex = 61
        Me.txtProductInfoResizeHeight.Text = "Resize image to be"
        '
        'txtProductInfoResizeWidth
        '
        Me.txtProductInfoResizeWidth.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProductInfoResizeWidth.Location = New System.Drawing.Point(58, 8)
        Me.txtProductInfoResizeWidth.Multiline = True
        Me.txtProductInfoResizeWidth.Name = "txtProductInfoResizeWidth"
        Me.txtProductInfoResizeWidth.ReadOnly = True
        Me.txtProductInfoResizeWidth.Size = New System.Drawing.Size(96, 31)
        Me.txtProductInfoResizeWidth.TabIndex = 60
        Me.txtProductInfoResizeWidth.Text = "Resize image to be"
        '
        'rbResizeHeight
        '
        Me.rbResizeHeight.AutoSize = True
        Me.rbResizeHeight.Enabled = False
        Me.rbResizeHeight.Location = New System.Drawing.Point(39, 45)
        Me.rbResizeHeight.Name = "rbResizeHeight"
        Me.rbResizeHeight.Size = New System.Drawing.Size(14, 13)
        Me.rbResizeHeight.TabIndex = 57
        Me.rbResizeHeight.UseVisualStyleBackColor = True
        '
        'rbResizeWidth
        '
        Me.rbResizeWidth.AutoSize = True
        Me.rbResizeWidth.Enabled = False
        Me.rbResizeWidth.Location = New System.Drawing.Point(39, 8)
        Me.rbResizeWidth.Name = "rbResizeWidth"
        Me.rbResizeWidth.Size = New System.Drawing.Size(14, 13)
        Me.rbResizeWidth.TabIndex = 57
        Me.rbResizeWidth.UseVisualStyleBackColor = True
        '
        'pnProductInfoBGColour
        '
        Me.pnProductInfoBGColour.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnProductInfoBGColour.Enabled = False
        Me.pnProductInfoBGColour.Location = New System.Drawing.Point(59, 106)
        Me.pnProductInfoBGColour.Name = "pnProductInfoBGColour"
        Me.pnProductInfoBGColour.Size = New System.Drawing.Size(35, 35)
        Me.pnProductInfoBGColour.TabIndex = 56
        '
        'txtProductInfoSquareSize
        '
        Me.txtProductInfoSquareSize.Enabled = False
        Me.txtProductInfoSquareSize.Location = New System.Drawing.Point(203, 80)
        Me.txtProductInfoSquareSize.Name = "txtProductInfoSquareSize"
        Me.txtProductInfoSquareSize.Size = New System.Drawing.Size(61, 20)
        Me.txtProductInfoSquareSize.TabIndex = 24
        '
        'txtProductInfoHeight
        '
        Me.txtProductInfoHeight.Enabled = False
        Me.txtProductInfoHeight.Location = New System.Drawing.Point(160, 42)
        Me.txtProductInfoHeight.Name = "txtProductInfoHeight"
        Me.txtProductInfoHeight.Size = New System.Drawing.Size(61, 20)
        Me.txtProductInfoHeight.TabIndex = 24
        '
        'txtProductInfoWidth
        '
        Me.txtProductInfoWidth.Enabled = False
        Me.txtProductInfoWidth.Location = New System.Drawing.Point(160, 6)
        Me.txtProductInfoWidth.Name = "txtProductInfoWidth"
        Me.txtProductInfoWidth.Size = New System.Drawing.Size(61, 20)
        Me.txtProductInfoWidth.TabIndex = 25
        '
        'rbProductInfoResizeSquare
        '
        Me.rbProductInfoResizeSquare.AutoSize = True
        Me.rbProductInfoResizeSquare.Enabled = False
        Me.rbProductInfoResizeSquare.Location = New System.Drawing.Point(39, 82)
        Me.rbProductInfoResizeSquare.Name = "rbProductInfoResizeSquare"
        Me.rbProductInfoResizeSquare.Size = New System.Drawing.Size(14, 13)
        Me.rbProductInfoResizeSquare.TabIndex = 55
        Me.rbProductInfoResizeSquare.UseVisualStyleBackColor = True
        '
        'cbProductInfosaveJPG
        '
        Me.cbProductInfosaveJPG.Location = New System.Drawing.Point(40, 335)
        Me.cbProductInfosaveJPG.Name = "cbProductInfosaveJPG"
        Me.cbProductInfosaveJPG.Size = New System.Drawing.Size(18, 18)
        Me.cbProductInfosaveJPG.TabIndex = 55
        Me.cbProductInfosaveJPG.UseVisualStyleBackColor = True
        '
        'cbProductInfoResizeImages
        '
        Me.cbProductInfoResizeImages.AutoSize = True
        Me.cbProductInfoResizeImages.Location = New System.Drawing.Point(40, 128)
        Me.cbProductInfoResizeImages.Name = "cbProductInfoResizeImages"
        Me.cbProductInfoResizeImages.Size = New System.Drawing.Size(95, 17)
        Me.cbProductInfoResizeImages.TabIndex = 55
        Me.cbProductInfoResizeImages.Text = "Resize Images"
        Me.cbProductInfoResizeImages.UseVisualStyleBackColor = True
        '
        'PictureBox27
        '
        Me.PictureBox27.Image = CType(resources.GetObject("PictureBox27.Image"), System.Drawing.Image)
        Me.PictureBox27.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox27.Name = "PictureBox27"
        Me.PictureBox27.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox27.TabIndex = 54
        Me.PictureBox27.TabStop = False
        '
        'Label85
        '
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(91, 11)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(354, 26)
        Me.Label85.TabIndex = 52
        Me.Label85.Text = "Product Info Options"
        '
        'tpProductsAdvanced
        '
        Me.tpProductsAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpProductsAdvanced.Controls.Add(Me.txtSummaryAdvancedProducts)
        Me.tpProductsAdvanced.Controls.Add(Me.PelviriaHelpButton18)
        Me.tpProductsAdvanced.Controls.Add(Me.Button1)
        Me.tpProductsAdvanced.Controls.Add(Me.PictureBox17)
        Me.tpProductsAdvanced.Controls.Add(Me.Label53)
        Me.tpProductsAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tpProductsAdvanced.Name = "tpProductsAdvanced"
        Me.tpProductsAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProductsAdvanced.Size = New System.Drawing.Size(473, 433)
        Me.tpProductsAdvanced.TabIndex = 2
        Me.tpProductsAdvanced.Text = "Advanced"
        '
        'txtSummaryAdvancedProducts
        '
        Me.txtSummaryAdvancedProducts.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSummaryAdvancedProducts.Location = New System.Drawing.Point(94, 37)
        Me.txtSummaryAdvancedProducts.Multiline = True
        Me.txtSummaryAdvancedProducts.Name = "txtSummaryAdvancedProducts"
        Me.txtSummaryAdvancedProducts.ReadOnly = True
        Me.txtSummaryAdvancedProducts.Size = New System.Drawing.Size(361, 83)
        Me.txtSummaryAdvancedProducts.TabIndex = 60
        Me.txtSummaryAdvancedProducts.Text = "Whenever you add a new product in Pelviria, a SKU number is automatically generated" &
    " for it." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you would like change the next SKU number that will be assigned to a" &
    " new product you can do so here." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PelviriaHelpButton18
        '
        Me.PelviriaHelpButton18.HelpTopicUrl = "http://help.example/Help/options_products_advanced"
        Me.PelviriaHelpButton18.Image = CType(resources.GetObject("PelviriaHelpButton18.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton18.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton18.Name = "PelviriaHelpButton18"
        Me.PelviriaHelpButton18.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton18.TabIndex = 53
        Me.PelviriaHelpButton18.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(94, 126)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(250, 23)
        Me.Button1.TabIndex = 52
        Me.Button1.Text = "Change Product SKU Auto-numbering"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox17
        '
        Me.PictureBox17.Image = CType(resources.GetObject("PictureBox17.Image"), System.Drawing.Image)
        Me.PictureBox17.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox17.TabIndex = 51
        Me.PictureBox17.TabStop = False
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(91, 11)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(354, 26)
        Me.Label53.TabIndex = 49
        Me.Label53.Text = "Change Product SKU Auto-numbering"
        '
        'tpLoyaltyPoints
        '
        Me.tpLoyaltyPoints.BackColor = System.Drawing.SystemColors.Control
        Me.tpLoyaltyPoints.Controls.Add(Me.lblLoyaltyPointsExpiryDays)
        Me.tpLoyaltyPoints.Controls.Add(Me.lblLoyaltyPointsRedemptionValue)
        Me.tpLoyaltyPoints.Controls.Add(Me.lblLoyaltyPointsEarnValue)
        Me.tpLoyaltyPoints.Controls.Add(Me.txtLoyaltyPointsDefaultsTitle)
        Me.tpLoyaltyPoints.Controls.Add(Me.TextBox1)
        Me.tpLoyaltyPoints.Controls.Add(Me.txtLoyaltyPointsEarnValue)
        Me.tpLoyaltyPoints.Controls.Add(Me.Label126)
        Me.tpLoyaltyPoints.Controls.Add(Me.txtLoyaltyPointsExpiryDays)
        Me.tpLoyaltyPoints.Controls.Add(Me.txtLoyaltyPointsRedeemValue)
        Me.tpLoyaltyPoints.Controls.Add(Me.cbLoyaltyPointsEnabled)
        Me.tpLoyaltyPoints.Controls.Add(Me.dgvLoyaltyPoints)
        Me.tpLoyaltyPoints.Controls.Add(Me.lblLoyaltyPoints)
        Me.tpLoyaltyPoints.Controls.Add(Me.PictureBox34)
        Me.tpLoyaltyPoints.Location = New System.Drawing.Point(4, 22)
        Me.tpLoyaltyPoints.Name = "tpLoyaltyPoints"
        Me.tpLoyaltyPoints.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLoyaltyPoints.Size = New System.Drawing.Size(473, 433)
        Me.tpLoyaltyPoints.TabIndex = 4
        Me.tpLoyaltyPoints.Text = "Loyalty Points"
        '
        'lblLoyaltyPointsExpiryDays
        '
        Me.lblLoyaltyPointsExpiryDays.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblLoyaltyPointsExpiryDays.Location = New System.Drawing.Point(250, 156)
        Me.lblLoyaltyPointsExpiryDays.Multiline = True
        Me.lblLoyaltyPointsExpiryDays.Name = "lblLoyaltyPointsExpiryDays"
        Me.lblLoyaltyPointsExpiryDays.ReadOnly = True
        Me.lblLoyaltyPointsExpiryDays.Size = New System.Drawing.Size(152, 26)
        Me.lblLoyaltyPointsExpiryDays.TabIndex = 65
        Me.lblLoyaltyPointsExpiryDays.Text = "Days until a point expires"
        Me.lblLoyaltyPointsExpiryDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLoyaltyPointsRedemptionValue
        '
        Me.lblLoyaltyPointsRedemptionValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblLoyaltyPointsRedemptionValue.Location = New System.Drawing.Point(11, 156)
        Me.lblLoyaltyPointsRedemptionValue.Multiline = True
        Me.lblLoyaltyPointsRedemptionValue.Name = "lblLoyaltyPointsRedemptionValue"
        Me.lblLoyaltyPointsRedemptionValue.ReadOnly = True
        Me.lblLoyaltyPointsRedemptionValue.Size = New System.Drawing.Size(172, 26)
        Me.lblLoyaltyPointsRedemptionValue.TabIndex = 64
        Me.lblLoyaltyPointsRedemptionValue.Text = "Redemption value of a single point"
        Me.lblLoyaltyPointsRedemptionValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLoyaltyPointsEarnValue
        '
        Me.lblLoyaltyPointsEarnValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblLoyaltyPointsEarnValue.Location = New System.Drawing.Point(11, 183)
        Me.lblLoyaltyPointsEarnValue.Multiline = True
        Me.lblLoyaltyPointsEarnValue.Name = "lblLoyaltyPointsEarnValue"
        Me.lblLoyaltyPointsEarnValue.ReadOnly = True
        Me.lblLoyaltyPointsEarnValue.Size = New System.Drawing.Size(172, 26)
        Me.lblLoyaltyPointsEarnValue.TabIndex = 63
        Me.lblLoyaltyPointsEarnValue.Text = "Points earned per 1.00 spent"
        Me.lblLoyaltyPointsEarnValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLoyaltyPointsDefaultsTitle
        '
        Me.txtLoyaltyPointsDefaultsTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLoyaltyPointsDefaultsTitle.Location = New System.Drawing.Point(15, 206)
        Me.txtLoyaltyPointsDefaultsTitle.Multiline = True
        Me.txtLoyaltyPointsDefaultsTitle.Name = "txtLoyaltyPointsDefaultsTitle"
        Me.txtLoyaltyPointsDefaultsTitle.ReadOnly = True
        Me.txtLoyaltyPointsDefaultsTitle.Size = New System.Drawing.Size(449, 20)
        Me.txtLoyaltyPointsDefaultsTitle.TabIndex = 62
        Me.txtLoyaltyPointsDefaultsTitle.Text = "Points earned per product category (note: only applies to new products)"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(94, 37)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(361, 72)
        Me.TextBox1.TabIndex = 61
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'txtLoyaltyPointsEarnValue
        '
        Me.txtLoyaltyPointsEarnValue.Location = New System.Drawing.Point(189, 180)
        Me.txtLoyaltyPointsEarnValue.Name = "txtLoyaltyPointsEarnValue"
        Me.txtLoyaltyPointsEarnValue.Size = New System.Drawing.Size(55, 20)
        Me.txtLoyaltyPointsEarnValue.TabIndex = 48
        '
        'Label126
        '
        Me.Label126.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label126.Location = New System.Drawing.Point(144, 131)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(320, 2)
        Me.Label126.TabIndex = 46
        '
        'txtLoyaltyPointsExpiryDays
        '
        Me.txtLoyaltyPointsExpiryDays.Location = New System.Drawing.Point(408, 153)
        Me.txtLoyaltyPointsExpiryDays.MaxLength = 365
        Me.txtLoyaltyPointsExpiryDays.Name = "txtLoyaltyPointsExpiryDays"
        Me.txtLoyaltyPointsExpiryDays.Size = New System.Drawing.Size(55, 20)
        Me.txtLoyaltyPointsExpiryDays.TabIndex = 43
        '
        'txtLoyaltyPointsRedeemValue
        '
        Me.txtLoyaltyPointsRedeemValue.Location = New System.Drawing.Point(189, 153)
        Me.txtLoyaltyPointsRedeemValue.Name = "txtLoyaltyPointsRedeemValue"
        Me.txtLoyaltyPointsRedeemValue.Size = New System.Drawing.Size(55, 20)
        Me.txtLoyaltyPointsRedeemValue.TabIndex = 42
        '
        'cbLoyaltyPointsEnabled
        '
        Me.cbLoyaltyPointsEnabled.Location = New System.Drawing.Point(6, 118)
        Me.cbLoyaltyPointsEnabled.Name = "cbLoyaltyPointsEnabled"
        Me.cbLoyaltyPointsEnabled.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbLoyaltyPointsEnabled.Size = New System.Drawing.Size(132, 26)
        Me.cbLoyaltyPointsEnabled.TabIndex = 41
        Me.cbLoyaltyPointsEnabled.Text = "Enable loyalty points"
        Me.cbLoyaltyPointsEnabled.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbLoyaltyPointsEnabled.UseVisualStyleBackColor = True
        '
        'dgvLoyaltyPoints
        '
        Me.dgvLoyaltyPoints.AllowUserToAddRows = False
        Me.dgvLoyaltyPoints.AllowUserToDeleteRows = False
        Me.dgvLoyaltyPoints.AllowUserToResizeRows = False
        Me.dgvLoyaltyPoints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLoyaltyPoints.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Category, Me.DefaultLoyaltyPoints, Me.SubCategory})
        Me.dgvLoyaltyPoints.Location = New System.Drawing.Point(14, 232)
        Me.dgvLoyaltyPoints.Name = "dgvLoyaltyPoints"
        Me.dgvLoyaltyPoints.RowHeadersVisible = False
        Me.dgvLoyaltyPoints.Size = New System.Drawing.Size(449, 195)
        Me.dgvLoyaltyPoints.TabIndex = 36
        '
        'Category
        '
        Me.Category.HeaderText = "Product Category"
        Me.Category.Name = "Category"
        Me.Category.ReadOnly = True
        Me.Category.Width = 200
        '
        'DefaultLoyaltyPoints
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DefaultLoyaltyPoints.DefaultCellStyle = DataGridViewCellStyle1
        Me.DefaultLoyaltyPoints.HeaderText = "Default Loyalty Points"
        Me.DefaultLoyaltyPoints.Name = "DefaultLoyaltyPoints"
        Me.DefaultLoyaltyPoints.Width = 140
        '
        'SubCategory
        '
        Me.SubCategory.HeaderText = "SubCategory"
        Me.SubCategory.Name = "SubCategory"
        Me.SubCategory.ReadOnly = True
        Me.SubCategory.Visible = False
        '
        'lblLoyaltyPoints
        '
        Me.lblLoyaltyPoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoyaltyPoints.Location = New System.Drawing.Point(91, 11)
        Me.lblLoyaltyPoints.Name = "lblLoyaltyPoints"
        Me.lblLoyaltyPoints.Size = New System.Drawing.Size(354, 26)
        Me.lblLoyaltyPoints.TabIndex = 34
        Me.lblLoyaltyPoints.Text = "Loyalty Points"
        '
        'PictureBox34
        '
        Me.PictureBox34.Image = CType(resources.GetObject("PictureBox34.Image"), System.Drawing.Image)
        Me.PictureBox34.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox34.Name = "PictureBox34"
        Me.PictureBox34.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox34.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox34.TabIndex = 0
        Me.PictureBox34.TabStop = False
        '
        'tpPurchasing
        '
        Me.tpPurchasing.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchasing.Controls.Add(Me.tcPurchases)
        Me.tpPurchasing.Location = New System.Drawing.Point(124, 4)
        Me.tpPurchasing.Name = "tpPurchasing"
        Me.tpPurchasing.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPurchasing.Size = New System.Drawing.Size(487, 465)
        Me.tpPurchasing.TabIndex = 5
        Me.tpPurchasing.Text = "Purchases"
        '
        'tcPurchases
        '
        Me.tcPurchases.Controls.Add(Me.tpPurchasesTypes)
        Me.tcPurchases.Controls.Add(Me.tpPurchasesAdvanced)
        Me.tcPurchases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcPurchases.Location = New System.Drawing.Point(3, 3)
        Me.tcPurchases.Name = "tcPurchases"
        Me.tcPurchases.SelectedIndex = 0
        Me.tcPurchases.Size = New System.Drawing.Size(481, 459)
        Me.tcPurchases.TabIndex = 4
        '
        'tpPurchasesTypes
        '
        Me.tpPurchasesTypes.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchasesTypes.Controls.Add(Me.TextBox22)
        Me.tpPurchasesTypes.Controls.Add(Me.PelviriaHelpButton19)
        Me.tpPurchasesTypes.Controls.Add(Me.ddlPurchasesDefaultPurchaseTypeID)
        Me.tpPurchasesTypes.Controls.Add(Me.Label119)
        Me.tpPurchasesTypes.Controls.Add(Me.Label30)
        Me.tpPurchasesTypes.Controls.Add(Me.PictureBox8)
        Me.tpPurchasesTypes.Controls.Add(Me.dgvPurchaseTypes)
        Me.tpPurchasesTypes.Location = New System.Drawing.Point(4, 22)
        Me.tpPurchasesTypes.Name = "tpPurchasesTypes"
        Me.tpPurchasesTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPurchasesTypes.Size = New System.Drawing.Size(473, 433)
        Me.tpPurchasesTypes.TabIndex = 0
        Me.tpPurchasesTypes.Text = "Purchase Types"
        '
        'TextBox22
        '
        Me.TextBox22.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox22.Location = New System.Drawing.Point(94, 27)
        Me.TextBox22.Multiline = True
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.ReadOnly = True
        Me.TextBox22.Size = New System.Drawing.Size(373, 59)
        Me.TextBox22.TabIndex = 62
        Me.TextBox22.Text = "Purchase types (or Nominal Codes as they are often called) are used to describe t" &
    "he types of purchase that you raise in Pelviria." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use the table below to create and edit p" &
    "urchase types."
        '
        'PelviriaHelpButton19
        '
        Me.PelviriaHelpButton19.HelpTopicUrl = "http://help.example/Help/options_purchases_purchase_types"
        Me.PelviriaHelpButton19.Image = CType(resources.GetObject("PelviriaHelpButton19.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton19.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton19.Name = "PelviriaHelpButton19"
        Me.PelviriaHelpButton19.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton19.TabIndex = 6
        Me.PelviriaHelpButton19.TabStop = False
        '
        'ddlPurchasesDefaultPurchaseTypeID
        '
        Me.ddlPurchasesDefaultPurchaseTypeID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPurchasesDefaultPurchaseTypeID.FormattingEnabled = True
        Me.ddlPurchasesDefaultPurchaseTypeID.Location = New System.Drawing.Point(191, 406)
        Me.ddlPurchasesDefaultPurchaseTypeID.Name = "ddlPurchasesDefaultPurchaseTypeID"
        Me.ddlPurchasesDefaultPurchaseTypeID.Size = New System.Drawing.Size(275, 21)
        Me.ddlPurchasesDefaultPurchaseTypeID.TabIndex = 5
        '
        'Label119
        '
        Me.Label119.Location = New System.Drawing.Point(11, 402)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(174, 26)
        Me.Label119.TabIndex = 4
        Me.Label119.Text = "Default Purchase Type"
        Me.Label119.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(91, 11)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(98, 13)
        Me.Label30.TabIndex = 1
        Me.Label30.Text = "Purchase Types"
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox8.TabIndex = 3
        Me.PictureBox8.TabStop = False
        '
        'dgvPurchaseTypes
        '
        Me.dgvPurchaseTypes.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgvPurchaseTypes.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvPurchaseTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPurchaseTypes.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvPurchaseTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPurchaseTypes.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvPurchaseTypes.Location = New System.Drawing.Point(6, 92)
        Me.dgvPurchaseTypes.Name = "dgvPurchaseTypes"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPurchaseTypes.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvPurchaseTypes.Size = New System.Drawing.Size(460, 308)
        Me.dgvPurchaseTypes.TabIndex = 0
        '
        'tpPurchasesAdvanced
        '
        Me.tpPurchasesAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchasesAdvanced.Controls.Add(Me.TextBox23)
        Me.tpPurchasesAdvanced.Controls.Add(Me.PelviriaHelpButton20)
        Me.tpPurchasesAdvanced.Controls.Add(Me.btnPurchasesChangeNumber)
        Me.tpPurchasesAdvanced.Controls.Add(Me.PictureBox19)
        Me.tpPurchasesAdvanced.Controls.Add(Me.Label59)
        Me.tpPurchasesAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tpPurchasesAdvanced.Name = "tpPurchasesAdvanced"
        Me.tpPurchasesAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPurchasesAdvanced.Size = New System.Drawing.Size(473, 433)
        Me.tpPurchasesAdvanced.TabIndex = 1
        Me.tpPurchasesAdvanced.Text = "Advanced"
        '
        'TextBox23
        '
        Me.TextBox23.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox23.Location = New System.Drawing.Point(94, 26)
        Me.TextBox23.Multiline = True
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.ReadOnly = True
        Me.TextBox23.Size = New System.Drawing.Size(373, 95)
        Me.TextBox23.TabIndex = 63
        Me.TextBox23.Text = "Whenever you raise a new purchase in Pelviria, a number is automatically generated " &
    "for it." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you would like change the next number that will be assigned to" &
    " a new purchase you can do so here."
        '
        'PelviriaHelpButton20
        '
        Me.PelviriaHelpButton20.HelpTopicUrl = "http://help.example/Help/options_purchases_advanced"
        Me.PelviriaHelpButton20.Image = CType(resources.GetObject("PelviriaHelpButton20.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton20.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton20.Name = "PelviriaHelpButton20"
        Me.PelviriaHelpButton20.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton20.TabIndex = 61
        Me.PelviriaHelpButton20.TabStop = False
        '
        'btnPurchasesChangeNumber
        '
        Me.btnPurchasesChangeNumber.Location = New System.Drawing.Point(94, 127)
        Me.btnPurchasesChangeNumber.Name = "btnPurchasesChangeNumber"
        Me.btnPurchasesChangeNumber.Size = New System.Drawing.Size(250, 23)
        Me.btnPurchasesChangeNumber.TabIndex = 60
        Me.btnPurchasesChangeNumber.Text = "Change Purchase Auto-numbering"
        Me.btnPurchasesChangeNumber.UseVisualStyleBackColor = True
        '
        'PictureBox19
        '
        Me.PictureBox19.Image = CType(resources.GetObject("PictureBox19.Image"), System.Drawing.Image)
        Me.PictureBox19.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox19.TabIndex = 59
        Me.PictureBox19.TabStop = False
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(91, 11)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(199, 13)
        Me.Label59.TabIndex = 57
        Me.Label59.Text = "Change Purchase Auto-numbering"
        '
        'tpGeneral
        '
        Me.tpGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.tpGeneral.Controls.Add(Me.tcGeneral)
        Me.tpGeneral.Location = New System.Drawing.Point(124, 4)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(487, 465)
        Me.tpGeneral.TabIndex = 9
        Me.tpGeneral.Text = "General"
        '
        'tcGeneral
        '
        Me.tcGeneral.Controls.Add(Me.tpDocumentManagement)
        Me.tcGeneral.Controls.Add(Me.tpEmail)
        Me.tcGeneral.Controls.Add(Me.tpUpdates)
        Me.tcGeneral.Controls.Add(Me.tpOther)
        Me.tcGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcGeneral.Location = New System.Drawing.Point(3, 3)
        Me.tcGeneral.Name = "tcGeneral"
        Me.tcGeneral.SelectedIndex = 0
        Me.tcGeneral.Size = New System.Drawing.Size(481, 459)
        Me.tcGeneral.TabIndex = 0
        '
        'tpDocumentManagement
        '
        Me.tpDocumentManagement.BackColor = System.Drawing.SystemColors.Control
        Me.tpDocumentManagement.Controls.Add(Me.TextBox24)
        Me.tpDocumentManagement.Controls.Add(Me.PelviriaHelpButton21)
        Me.tpDocumentManagement.Controls.Add(Me.pnDocumentsRootPath)
        Me.tpDocumentManagement.Controls.Add(Me.PictureBox26)
        Me.tpDocumentManagement.Controls.Add(Me.Label83)
        Me.tpDocumentManagement.Controls.Add(Me.cbDocumentManagementEnabled)
        Me.tpDocumentManagement.Location = New System.Drawing.Point(4, 22)
        Me.tpDocumentManagement.Name = "tpDocumentManagement"
        Me.tpDocumentManagement.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDocumentManagement.Size = New System.Drawing.Size(473, 433)
        Me.tpDocumentManagement.TabIndex = 0
        Me.tpDocumentManagement.Text = "Document Management"
        '
        'TextBox24
        '
        Me.TextBox24.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox24.Location = New System.Drawing.Point(94, 27)
        Me.TextBox24.Multiline = True
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.ReadOnly = True
        Me.TextBox24.Size = New System.Drawing.Size(373, 112)
        Me.TextBox24.TabIndex = 63
        Me.TextBox24.Text = resources.GetString("TextBox24.Text")
        '
        'PelviriaHelpButton21
        '
        Me.PelviriaHelpButton21.HelpTopicUrl = "http://help.example/Help/options_general_document_management_system"
        Me.PelviriaHelpButton21.Image = CType(resources.GetObject("PelviriaHelpButton21.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton21.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton21.Name = "PelviriaHelpButton21"
        Me.PelviriaHelpButton21.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton21.TabIndex = 54
        Me.PelviriaHelpButton21.TabStop = False
        '
        'pnDocumentsRootPath
        '
        Me.pnDocumentsRootPath.Controls.Add(Me.TextBox26)
        Me.pnDocumentsRootPath.Controls.Add(Me.TextBox25)
        Me.pnDocumentsRootPath.Controls.Add(Me.cbDocumentEnableOutlook)
        Me.pnDocumentsRootPath.Controls.Add(Me.txtDocumentPath)
        Me.pnDocumentsRootPath.Controls.Add(Me.btnDocumentPathBrowse)
        Me.pnDocumentsRootPath.Controls.Add(Me.Label84)
        Me.pnDocumentsRootPath.Location = New System.Drawing.Point(31, 169)
        Me.pnDocumentsRootPath.Name = "pnDocumentsRootPath"
        Me.pnDocumentsRootPath.Size = New System.Drawing.Size(428, 258)
        Me.pnDocumentsRootPath.TabIndex = 53
        '
        'TextBox26
        '
        Me.TextBox26.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox26.Enabled = False
        Me.TextBox26.Location = New System.Drawing.Point(54, 211)
        Me.TextBox26.Multiline = True
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.ReadOnly = True
        Me.TextBox26.Size = New System.Drawing.Size(336, 44)
        Me.TextBox26.TabIndex = 65
        Me.TextBox26.Text = "Enable this option to allow quotes and invoices to be created as PDF and attached" &
    " to an Outlook email at the click of a button."
        '
        'TextBox25
        '
        Me.TextBox25.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox25.Enabled = False
        Me.TextBox25.Location = New System.Drawing.Point(54, 54)
        Me.TextBox25.Multiline = True
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.ReadOnly = True
        Me.TextBox25.Size = New System.Drawing.Size(336, 128)
        Me.TextBox25.TabIndex = 64
        Me.TextBox25.Text = resources.GetString("TextBox25.Text")
        '
        'cbDocumentEnableOutlook
        '
        Me.cbDocumentEnableOutlook.AutoSize = True
        Me.cbDocumentEnableOutlook.Enabled = False
        Me.cbDocumentEnableOutlook.Location = New System.Drawing.Point(24, 188)
        Me.cbDocumentEnableOutlook.Name = "cbDocumentEnableOutlook"
        Me.cbDocumentEnableOutlook.Size = New System.Drawing.Size(197, 17)
        Me.cbDocumentEnableOutlook.TabIndex = 48
        Me.cbDocumentEnableOutlook.Text = "Enable Microsoft Outlook integration"
        Me.cbDocumentEnableOutlook.UseVisualStyleBackColor = True
        '
        'txtDocumentPath
        '
        Me.txtDocumentPath.Enabled = False
        Me.txtDocumentPath.Location = New System.Drawing.Point(24, 28)
        Me.txtDocumentPath.Name = "txtDocumentPath"
        Me.txtDocumentPath.Size = New System.Drawing.Size(342, 20)
        Me.txtDocumentPath.TabIndex = 45
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Enabled = False
        Me.Label84.Location = New System.Drawing.Point(22, 12)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(180, 13)
        Me.Label84.TabIndex = 46
        Me.Label84.Text = "Path where documents will be stored"
        '
        'PictureBox26
        '
        Me.PictureBox26.Image = CType(resources.GetObject("PictureBox26.Image"), System.Drawing.Image)
        Me.PictureBox26.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox26.Name = "PictureBox26"
        Me.PictureBox26.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox26.TabIndex = 52
        Me.PictureBox26.TabStop = False
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(91, 11)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(140, 13)
        Me.Label83.TabIndex = 50
        Me.Label83.Text = "Document Management"
        '
        'cbDocumentManagementEnabled
        '
        Me.cbDocumentManagementEnabled.AutoSize = True
        Me.cbDocumentManagementEnabled.Location = New System.Drawing.Point(31, 145)
        Me.cbDocumentManagementEnabled.Name = "cbDocumentManagementEnabled"
        Me.cbDocumentManagementEnabled.Size = New System.Drawing.Size(176, 17)
        Me.cbDocumentManagementEnabled.TabIndex = 49
        Me.cbDocumentManagementEnabled.Text = "Enable Document Management"
        Me.cbDocumentManagementEnabled.UseVisualStyleBackColor = True
        '
        'tpEmail
        '
        Me.tpEmail.BackColor = System.Drawing.SystemColors.Control
        Me.tpEmail.Controls.Add(Me.TextBox27)
        Me.tpEmail.Controls.Add(Me.PelviriaHelpButton22)
        Me.tpEmail.Controls.Add(Me.PictureBox13)
        Me.tpEmail.Controls.Add(Me.Label41)
        Me.tpEmail.Controls.Add(Me.txtSMTPPassword)
        Me.tpEmail.Controls.Add(Me.txtSMTPUsername)
        Me.tpEmail.Controls.Add(Me.txtSMTPSender)
        Me.tpEmail.Controls.Add(Me.txtSMTPServer)
        Me.tpEmail.Controls.Add(Me.lblSMTPPassword)
        Me.tpEmail.Controls.Add(Me.lblSMTPUsername)
        Me.tpEmail.Controls.Add(Me.cbSMTPAuthentication)
        Me.tpEmail.Controls.Add(Me.Label1)
        Me.tpEmail.Controls.Add(Me.lblSMTPServer)
        Me.tpEmail.Location = New System.Drawing.Point(4, 22)
        Me.tpEmail.Name = "tpEmail"
        Me.tpEmail.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEmail.Size = New System.Drawing.Size(473, 433)
        Me.tpEmail.TabIndex = 1
        Me.tpEmail.Text = "Email"
        '
        'TextBox27
        '
        Me.TextBox27.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox27.Location = New System.Drawing.Point(94, 27)
        Me.TextBox27.Multiline = True
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.ReadOnly = True
        Me.TextBox27.Size = New System.Drawing.Size(373, 114)
        Me.TextBox27.TabIndex = 64
        Me.TextBox27.Text = resources.GetString("TextBox27.Text")
        '
        'PelviriaHelpButton22
        '
        Me.PelviriaHelpButton22.HelpTopicUrl = "http://help.example/Help/options_general_email"
        Me.PelviriaHelpButton22.Image = CType(resources.GetObject("PelviriaHelpButton22.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton22.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton22.Name = "PelviriaHelpButton22"
        Me.PelviriaHelpButton22.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton22.TabIndex = 51
        Me.PelviriaHelpButton22.TabStop = False
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = CType(resources.GetObject("PictureBox13.Image"), System.Drawing.Image)
        Me.PictureBox13.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox13.TabIndex = 50
        Me.PictureBox13.TabStop = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(91, 11)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(112, 13)
        Me.Label41.TabIndex = 48
        Me.Label41.Text = "Email Notifications"
        '
        'txtSMTPPassword
        '
        Me.txtSMTPPassword.Enabled = False
        Me.txtSMTPPassword.Location = New System.Drawing.Point(178, 255)
        Me.txtSMTPPassword.Name = "txtSMTPPassword"
        Me.txtSMTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPPassword.Size = New System.Drawing.Size(255, 20)
        Me.txtSMTPPassword.TabIndex = 4
        Me.txtSMTPPassword.Text = "SMTP_PASSWORD"
        '
        'txtSMTPUsername
        '
        Me.txtSMTPUsername.Enabled = False
        Me.txtSMTPUsername.Location = New System.Drawing.Point(178, 225)
        Me.txtSMTPUsername.Name = "txtSMTPUsername"
        Me.txtSMTPUsername.Size = New System.Drawing.Size(255, 20)
        Me.txtSMTPUsername.TabIndex = 3
        Me.txtSMTPUsername.Text = "SMTP_USERNAME"
        '
        'txtSMTPSender
        '
        Me.txtSMTPSender.BackColor = System.Drawing.SystemColors.Window
        Me.txtSMTPSender.Location = New System.Drawing.Point(178, 322)
        Me.txtSMTPSender.Name = "txtSMTPSender"
        Me.txtSMTPSender.Size = New System.Drawing.Size(255, 20)
        Me.txtSMTPSender.TabIndex = 5
        Me.txtSMTPSender.Text = "EMAIL_SENDER_DATABOT"
        '
        'txtSMTPServer
        '
        Me.txtSMTPServer.Location = New System.Drawing.Point(178, 147)
        Me.txtSMTPServer.Name = "txtSMTPServer"
        Me.txtSMTPServer.Size = New System.Drawing.Size(255, 20)
        Me.txtSMTPServer.TabIndex = 1
        Me.txtSMTPServer.Text = "SMTP_SERVER_NAME"
        '
        'lblSMTPPassword
        '
        Me.lblSMTPPassword.Location = New System.Drawing.Point(11, 248)
        Me.lblSMTPPassword.Name = "lblSMTPPassword"
        Me.lblSMTPPassword.Size = New System.Drawing.Size(161, 32)
        Me.lblSMTPPassword.TabIndex = 46
        Me.lblSMTPPassword.Text = "Password"
        Me.lblSMTPPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSMTPUsername
        '
        Me.lblSMTPUsername.Location = New System.Drawing.Point(11, 218)
        Me.lblSMTPUsername.Name = "lblSMTPUsername"
        Me.lblSMTPUsername.Size = New System.Drawing.Size(161, 32)
        Me.lblSMTPUsername.TabIndex = 44
        Me.lblSMTPUsername.Text = "User Name"
        Me.lblSMTPUsername.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSMTPAuthentication
        '
        Me.cbSMTPAuthentication.AutoSize = True
        Me.cbSMTPAuthentication.Location = New System.Drawing.Point(96, 190)
        Me.cbSMTPAuthentication.Name = "cbSMTPAuthentication"
        Me.cbSMTPAuthentication.Size = New System.Drawing.Size(265, 17)
        Me.cbSMTPAuthentication.TabIndex = 2
        Me.cbSMTPAuthentication.Text = "My outgoing server (SMTP) requires authentication"
        Me.cbSMTPAuthentication.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(14, 325)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(158, 42)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Sender email address"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSMTPServer
        '
        Me.lblSMTPServer.Location = New System.Drawing.Point(11, 150)
        Me.lblSMTPServer.Name = "lblSMTPServer"
        Me.lblSMTPServer.Size = New System.Drawing.Size(161, 42)
        Me.lblSMTPServer.TabIndex = 0
        Me.lblSMTPServer.Text = "Outgoing mail server (SMTP)"
        Me.lblSMTPServer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tpUpdates
        '
        Me.tpUpdates.BackColor = System.Drawing.SystemColors.Control
        Me.tpUpdates.Controls.Add(Me.TextBox28)
        Me.tpUpdates.Controls.Add(Me.cbGeneralUpdatesEnabled)
        Me.tpUpdates.Controls.Add(Me.PictureBox33)
        Me.tpUpdates.Controls.Add(Me.Label124)
        Me.tpUpdates.Location = New System.Drawing.Point(4, 22)
        Me.tpUpdates.Name = "tpUpdates"
        Me.tpUpdates.Padding = New System.Windows.Forms.Padding(3)
        Me.tpUpdates.Size = New System.Drawing.Size(473, 433)
        Me.tpUpdates.TabIndex = 3
        Me.tpUpdates.Text = "Updates"
        '
        'TextBox28
        '
        Me.TextBox28.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox28.Location = New System.Drawing.Point(94, 27)
        Me.TextBox28.Multiline = True
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.ReadOnly = True
        Me.TextBox28.Size = New System.Drawing.Size(373, 114)
        Me.TextBox28.TabIndex = 65
        Me.TextBox28.Text = resources.GetString("TextBox28.Text")
        '
        'cbGeneralUpdatesEnabled
        '
        Me.cbGeneralUpdatesEnabled.Location = New System.Drawing.Point(94, 147)
        Me.cbGeneralUpdatesEnabled.Name = "cbGeneralUpdatesEnabled"
        Me.cbGeneralUpdatesEnabled.Size = New System.Drawing.Size(373, 71)
        Me.cbGeneralUpdatesEnabled.TabIndex = 59
        Me.cbGeneralUpdatesEnabled.Text = "Periodically check for updates and notify me when an update is available"
        Me.cbGeneralUpdatesEnabled.UseVisualStyleBackColor = True
        '
        'PictureBox33
        '
        Me.PictureBox33.Image = CType(resources.GetObject("PictureBox33.Image"), System.Drawing.Image)
        Me.PictureBox33.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox33.Name = "PictureBox33"
        Me.PictureBox33.Size = New System.Drawing.Size(74, 71)
        Me.PictureBox33.TabIndex = 58
        Me.PictureBox33.TabStop = False
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.Location = New System.Drawing.Point(91, 11)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(92, 13)
        Me.Label124.TabIndex = 56
        Me.Label124.Text = "Pelviria Updates"
        '
        'tpOther
        '
        Me.tpOther.BackColor = System.Drawing.SystemColors.Control
        Me.tpOther.Controls.Add(Me.TextBox29)
        Me.tpOther.Controls.Add(Me.cbCALDARIAEnableTaskScheduler)
        Me.tpOther.Controls.Add(Me.PictureBox11)
        Me.tpOther.Controls.Add(Me.Label15)
        Me.tpOther.Location = New System.Drawing.Point(4, 22)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOther.Size = New System.Drawing.Size(473, 433)
        Me.tpOther.TabIndex = 5
        Me.tpOther.Text = "Task Scheduler"
        '
        'TextBox29
        '
        Me.TextBox29.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox29.Location = New System.Drawing.Point(90, 34)
        Me.TextBox29.Multiline = True
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.ReadOnly = True
        Me.TextBox29.Size = New System.Drawing.Size(373, 98)
        Me.TextBox29.TabIndex = 66
        Me.TextBox29.Text = resources.GetString("TextBox29.Text")
        '
        'cbCALDARIAEnableTaskScheduler
        '
        Me.cbCALDARIAEnableTaskScheduler.AutoSize = True
        Me.cbCALDARIAEnableTaskScheduler.Location = New System.Drawing.Point(90, 138)
        Me.cbCALDARIAEnableTaskScheduler.Name = "cbCALDARIAEnableTaskScheduler"
        Me.cbCALDARIAEnableTaskScheduler.Size = New System.Drawing.Size(137, 17)
        Me.cbCALDARIAEnableTaskScheduler.TabIndex = 64
        Me.cbCALDARIAEnableTaskScheduler.Text = "Enable Task Scheduler"
        Me.cbCALDARIAEnableTaskScheduler.UseVisualStyleBackColor = True
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(7, 18)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(63, 58)
        Me.PictureBox11.TabIndex = 62
        Me.PictureBox11.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(87, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 13)
        Me.Label15.TabIndex = 59
        Me.Label15.Text = "Task Scheduler"
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 617)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.tcMain.ResumeLayout(False)
        Me.tpCustomers.ResumeLayout(False)
        Me.tcCustomers.ResumeLayout(False)
        Me.tpCustomersPhoneDialing.ResumeLayout(False)
        Me.tpCustomersPhoneDialing.PerformLayout()
        CType(Me.PelviriaHelpButton11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCustomerTypes.ResumeLayout(False)
        Me.tpCustomerTypes.PerformLayout()
        CType(Me.PelviriaHelpButton12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCustomerTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCustomersPostcode.ResumeLayout(False)
        Me.tpCustomersPostcode.PerformLayout()
        CType(Me.PelviriaHelpButton13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCustomersAdvanced.ResumeLayout(False)
        Me.tpCustomersAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpFinance.ResumeLayout(False)
        Me.tcFinance.ResumeLayout(False)
        Me.tpPaymentRouting.ResumeLayout(False)
        Me.tpPaymentRouting.PerformLayout()
        CType(Me.PelviriaHelpButton7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPaymentTerms.ResumeLayout(False)
        Me.tpPaymentTerms.PerformLayout()
        CType(Me.PelviriaHelpButton8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPaymentTerms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpFinanceRegionalSettings.ResumeLayout(False)
        Me.tpFinanceRegionalSettings.PerformLayout()
        CType(Me.PelviriaHelpButton10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFinanceRegionReceiptCode.ResumeLayout(False)
        Me.gbFinanceRegionReceiptCode.PerformLayout()
        CType(Me.PictureBox28, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPaymentSense.ResumeLayout(False)
        Me.tpPaymentSense.PerformLayout()
        CType(Me.PelviriaHelpButton9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnFinancePaymentSenseControls.ResumeLayout(False)
        Me.pnFinancePaymentSenseControls.PerformLayout()
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpQuotesInvoices.ResumeLayout(False)
        Me.tcOrdersAndQuotes.ResumeLayout(False)
        Me.tpOrderStatuses.ResumeLayout(False)
        Me.tpOrderStatuses.PerformLayout()
        CType(Me.PelviriaHelpButton4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvOrderStatuses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOrderTypes.ResumeLayout(False)
        Me.tpOrderTypes.PerformLayout()
        CType(Me.PelviriaHelpButton5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvOrderTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOrdersQuotesAdvanced.ResumeLayout(False)
        Me.tpOrdersQuotesAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEPOS.ResumeLayout(False)
        Me.tcEPOSOptions.ResumeLayout(False)
        Me.tpEPOSOptionsReceiptPrinter.ResumeLayout(False)
        Me.tpEPOSOptionsReceiptPrinter.PerformLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEPOSOptionsPoleDisplay.ResumeLayout(False)
        Me.tpEPOSOptionsPoleDisplay.PerformLayout()
        CType(Me.PelviriaHelpButton2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPoleCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPoleLines, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudComPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPOSAdvanced.ResumeLayout(False)
        Me.tpPOSAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox32, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProducts.ResumeLayout(False)
        Me.tcProducts.ResumeLayout(False)
        Me.tpStockControlMode.ResumeLayout(False)
        Me.tpStockControlMode.PerformLayout()
        CType(Me.PelviriaHelpButton15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnStockControlModeTips.ResumeLayout(False)
        Me.pnStockControlModeManual.ResumeLayout(False)
        Me.pnStockControlModeManual.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnStockControlModeAuto.ResumeLayout(False)
        Me.pnStockControlModeAuto.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnStockControlModeSemi.ResumeLayout(False)
        Me.pnStockControlModeSemi.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDefaultMargins.ResumeLayout(False)
        Me.tpDefaultMargins.PerformLayout()
        CType(Me.PelviriaHelpButton16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDefaultMargins, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProductInfo.ResumeLayout(False)
        Me.tpProductInfo.PerformLayout()
        CType(Me.PelviriaHelpButton17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnProductsInfoJPGControls.ResumeLayout(False)
        Me.pnProductsInfoJPGControls.PerformLayout()
        Me.pnProductsInfoResizeControls.ResumeLayout(False)
        Me.pnProductsInfoResizeControls.PerformLayout()
        CType(Me.PictureBox27, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProductsAdvanced.ResumeLayout(False)
        Me.tpProductsAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpLoyaltyPoints.ResumeLayout(False)
        Me.tpLoyaltyPoints.PerformLayout()
        CType(Me.dgvLoyaltyPoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox34, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPurchasing.ResumeLayout(False)
        Me.tcPurchases.ResumeLayout(False)
        Me.tpPurchasesTypes.ResumeLayout(False)
        Me.tpPurchasesTypes.PerformLayout()
        CType(Me.PelviriaHelpButton19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPurchaseTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPurchasesAdvanced.ResumeLayout(False)
        Me.tpPurchasesAdvanced.PerformLayout()
        CType(Me.PelviriaHelpButton20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGeneral.ResumeLayout(False)
        Me.tcGeneral.ResumeLayout(False)
        Me.tpDocumentManagement.ResumeLayout(False)
        Me.tpDocumentManagement.PerformLayout()
        CType(Me.PelviriaHelpButton21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnDocumentsRootPath.ResumeLayout(False)
        Me.pnDocumentsRootPath.PerformLayout()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpEmail.ResumeLayout(False)
        Me.tpEmail.PerformLayout()
        CType(Me.PelviriaHelpButton22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpUpdates.ResumeLayout(False)
        Me.tpUpdates.PerformLayout()
        CType(Me.PictureBox33, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOther.ResumeLayout(False)
        Me.tpOther.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
