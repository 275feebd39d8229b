Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm


#Region "Component Designer generated code"

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'txtProductInfoResizeBackground
        '
        Me.txtProductInfoResizeBackground.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProductInfoResizeBackground.Location = New System.Drawing.Point(100, 127)
        Me.txtProductInfoResizeBackground.Multiline = True
        Me.txtProductInfoResizeBackground.Name = "txtProductInfoResizeBackground"
        Me.txtProductInfoResizeBackground.ReadOnly = True
        Me.txtProductInfoResizeBackground.Size = New System.Drawing.Size(267, 14)
        Me.txtProductInfoResizeBackground.TabIndex = 66
        Me.txtProductInfoResizeBackground.Text = "Padding background colour (Double click to edit)"
        '
        'txtProductInfoResizePad
        '
        Me.txtProductInfoResizePad.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProductInfoResizePad.Location = New System.Drawing.Point(291, 82)
        Me.txtProductInfoResizePad.Multiline = True
        Me.txtProductInfoResizePad.Name = "txtProductInfoResizePad"
        Me.txtProductInfoResizePad.ReadOnly = True
        Me.txtProductInfoResizePad.Size = New System.Drawing.Size(96, 18)
        Me.txtProductInfoResizePad.TabIndex = 65
        Me.txtProductInfoResizePad.Text = "pixels square"
        '
        'txtProductInfoResizeHigh
        '
        Me.txtProductInfoResizeHigh.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProductInfoResizeHigh.Location = New System.Drawing.Point(293, 47)
        Me.txtProductInfoResizeHigh.Multiline = True
        Me.txtProductInfoResizeHigh.Name = "txtProductInfoResizeHigh"
        Me.txtProductInfoResizeHigh.ReadOnly = True
        Me.txtProductInfoResizeHigh.Size = New System.Drawing.Size(96, 17)
        Me.txtProductInfoResizeHigh.TabIndex = 63
        Me.txtProductInfoResizeHigh.Text = "pixels high"
        '
        'txtProductInfoResizeWide
        '
        Me.txtProductInfoResizeWide.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProductInfoResizeWide.Location = New System.Drawing.Point(293, 10)
        Me.txtProductInfoResizeWide.Multiline = True
        Me.txtProductInfoResizeWide.Name = "txtProductInfoResizeWide"
        Me.txtProductInfoResizeWide.ReadOnly = True
        Me.txtProductInfoResizeWide.Size = New System.Drawing.Size(96, 18)
        Me.txtProductInfoResizeWide.TabIndex = 62
        Me.txtProductInfoResizeWide.Text = "pixels wide"
        '
        'rbResizeHeight
        '
        Me.rbResizeHeight.Enabled = False
        Me.rbResizeHeight.Location = New System.Drawing.Point(39, 45)
        Me.rbResizeHeight.Name = "rbResizeHeight"
        Me.rbResizeHeight.Size = New System.Drawing.Size(128, 19)
        Me.rbResizeHeight.TabIndex = 57
        Me.rbResizeHeight.Text = "Resize images to be"
        Me.rbResizeHeight.UseVisualStyleBackColor = True
        '
        'rbResizeWidth
        '
        Me.rbResizeWidth.Enabled = False
        Me.rbResizeWidth.Location = New System.Drawing.Point(39, 8)
        Me.rbResizeWidth.Name = "rbResizeWidth"
        Me.rbResizeWidth.Size = New System.Drawing.Size(128, 19)
        Me.rbResizeWidth.TabIndex = 57
        Me.rbResizeWidth.Text = "Resize images to be"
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
        Me.txtProductInfoSquareSize.Location = New System.Drawing.Point(219, 80)
        Me.txtProductInfoSquareSize.Name = "txtProductInfoSquareSize"
        Me.txtProductInfoSquareSize.Size = New System.Drawing.Size(61, 23)
        Me.txtProductInfoSquareSize.TabIndex = 24
        '
        'txtProductInfoHeight
        '
        Me.txtProductInfoHeight.Enabled = False
        Me.txtProductInfoHeight.Location = New System.Drawing.Point(219, 44)
        Me.txtProductInfoHeight.Name = "txtProductInfoHeight"
        Me.txtProductInfoHeight.Size = New System.Drawing.Size(61, 23)
        Me.txtProductInfoHeight.TabIndex = 24
        '
        'txtProductInfoWidth
        '
        Me.txtProductInfoWidth.Enabled = False
        Me.txtProductInfoWidth.Location = New System.Drawing.Point(219, 8)
        Me.txtProductInfoWidth.Name = "txtProductInfoWidth"
        Me.txtProductInfoWidth.Size = New System.Drawing.Size(61, 23)
        Me.txtProductInfoWidth.TabIndex = 25
        '
        'rbProductInfoResizeSquare
        '
        Me.rbProductInfoResizeSquare.Enabled = False
        Me.rbProductInfoResizeSquare.Location = New System.Drawing.Point(39, 82)
        Me.rbProductInfoResizeSquare.Name = "rbProductInfoResizeSquare"
        Me.rbProductInfoResizeSquare.Size = New System.Drawing.Size(174, 19)
        Me.rbProductInfoResizeSquare.TabIndex = 55
        Me.rbProductInfoResizeSquare.Text = "Resize and pad images to be"
        Me.rbProductInfoResizeSquare.UseVisualStyleBackColor = True
        '
        'cbProductInfoResizeImages
        '
        Me.cbProductInfoResizeImages.Location = New System.Drawing.Point(39, 152)
        Me.cbProductInfoResizeImages.Name = "cbProductInfoResizeImages"
        Me.cbProductInfoResizeImages.Size = New System.Drawing.Size(99, 19)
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
        Me.Label85.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label85.Location = New System.Drawing.Point(91, 11)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(354, 26)
        Me.Label85.TabIndex = 52
        Me.Label85.Text = "Product Info Options"
        '
        'tpAssemblies
        '
        Me.tpAssemblies.BackColor = System.Drawing.SystemColors.Control
        Me.tpAssemblies.Controls.Add(Me.PelviriaHelpButton24)
        Me.tpAssemblies.Controls.Add(Me.pnAssemblyControls)
        Me.tpAssemblies.Controls.Add(Me.cbAssembliesEnabled)
        Me.tpAssemblies.Controls.Add(Me.TextBox31)
        Me.tpAssemblies.Controls.Add(Me.PictureBox24)
        Me.tpAssemblies.Controls.Add(Me.Label19)
        Me.tpAssemblies.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpAssemblies.Location = New System.Drawing.Point(4, 24)
        Me.tpAssemblies.Name = "tpAssemblies"
        Me.tpAssemblies.Size = New System.Drawing.Size(520, 482)
        Me.tpAssemblies.TabIndex = 5
        Me.tpAssemblies.Text = "Assemblies"
        '
        'PelviriaHelpButton24
        '
        Me.PelviriaHelpButton24.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton24.HelpTopicUrl = "https://www.vendor.example/Help/options_products_assemblies"
        Me.PelviriaHelpButton24.Image = CType(resources.GetObject("PelviriaHelpButton24.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton24.Location = New System.Drawing.Point(497, 9)
        Me.PelviriaHelpButton24.Name = "PelviriaHelpButton24"
        Me.PelviriaHelpButton24.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton24.TabIndex = 54
        Me.PelviriaHelpButton24.TabStop = False
        '
        'pnAssemblyControls
        '
        Me.pnAssemblyControls.Controls.Add(Me.cbAssembliesUseCalculatedCostPrice)
        Me.pnAssemblyControls.Controls.Add(Me.cbAssembliesAllVersionsUseSameSellPrice)
        Me.pnAssemblyControls.Enabled = False
        Me.pnAssemblyControls.Location = New System.Drawing.Point(41, 169)
        Me.pnAssemblyControls.Name = "pnAssemblyControls"
        Me.pnAssemblyControls.Size = New System.Drawing.Size(452, 125)
        Me.pnAssemblyControls.TabIndex = 40
        '
        'cbAssembliesEnabled
        '
        Me.cbAssembliesEnabled.Location = New System.Drawing.Point(41, 146)
        Me.cbAssembliesEnabled.Name = "cbAssembliesEnabled"
        Me.cbAssembliesEnabled.Size = New System.Drawing.Size(123, 19)
        Me.cbAssembliesEnabled.TabIndex = 38
        Me.cbAssembliesEnabled.Text = "Enable Assemblies"
        Me.cbAssembliesEnabled.UseVisualStyleBackColor = True
        '
        'TextBox31
        '
        Me.TextBox31.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox31.Location = New System.Drawing.Point(87, 39)
        Me.TextBox31.Multiline = True
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.ReadOnly = True
        Me.TextBox31.Size = New System.Drawing.Size(408, 101)
        Me.TextBox31.TabIndex = 37
        Me.TextBox31.Text = resources.GetString("TextBox31.Text")
        '
        'PictureBox24
        '
        Me.PictureBox24.Image = CType(resources.GetObject("PictureBox24.Image"), System.Drawing.Image)
        Me.PictureBox24.Location = New System.Drawing.Point(6, 13)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox24.TabIndex = 36
        Me.PictureBox24.TabStop = False
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label19.Location = New System.Drawing.Point(86, 13)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(354, 26)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "Assemblies (Bill of Materials)"
        '
        'tpLoyaltyPoints
        '
        Me.tpLoyaltyPoints.BackColor = System.Drawing.SystemColors.Control
        Me.tpLoyaltyPoints.Controls.Add(Me.TextBox30)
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
        Me.tpLoyaltyPoints.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpLoyaltyPoints.Location = New System.Drawing.Point(4, 24)
        Me.tpLoyaltyPoints.Name = "tpLoyaltyPoints"
        Me.tpLoyaltyPoints.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLoyaltyPoints.Size = New System.Drawing.Size(520, 482)
        Me.tpLoyaltyPoints.TabIndex = 4
        Me.tpLoyaltyPoints.Text = "Loyalty Points"
        '
        'TextBox30
        '
        Me.TextBox30.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox30.Location = New System.Drawing.Point(392, 184)
        Me.TextBox30.Multiline = True
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.ReadOnly = True
        Me.TextBox30.Size = New System.Drawing.Size(32, 22)
        Me.TextBox30.TabIndex = 66
        Me.TextBox30.Text = "days"
        '
        'lblLoyaltyPointsExpiryDays
        '
        Me.lblLoyaltyPointsExpiryDays.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblLoyaltyPointsExpiryDays.Location = New System.Drawing.Point(145, 184)
        Me.lblLoyaltyPointsExpiryDays.Multiline = True
        Me.lblLoyaltyPointsExpiryDays.Name = "lblLoyaltyPointsExpiryDays"
        Me.lblLoyaltyPointsExpiryDays.ReadOnly = True
        Me.lblLoyaltyPointsExpiryDays.Size = New System.Drawing.Size(182, 26)
        Me.lblLoyaltyPointsExpiryDays.TabIndex = 65
        Me.lblLoyaltyPointsExpiryDays.Text = "Loyalty points expire after"
        Me.lblLoyaltyPointsExpiryDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLoyaltyPointsRedemptionValue
        '
        Me.lblLoyaltyPointsRedemptionValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblLoyaltyPointsRedemptionValue.Location = New System.Drawing.Point(94, 155)
        Me.lblLoyaltyPointsRedemptionValue.Multiline = True
        Me.lblLoyaltyPointsRedemptionValue.Name = "lblLoyaltyPointsRedemptionValue"
        Me.lblLoyaltyPointsRedemptionValue.ReadOnly = True
        Me.lblLoyaltyPointsRedemptionValue.Size = New System.Drawing.Size(233, 31)
        Me.lblLoyaltyPointsRedemptionValue.TabIndex = 64
        Me.lblLoyaltyPointsRedemptionValue.Text = "Redemption value of a single point"
        Me.lblLoyaltyPointsRedemptionValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLoyaltyPointsEarnValue
        '
        Me.lblLoyaltyPointsEarnValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblLoyaltyPointsEarnValue.Location = New System.Drawing.Point(153, 213)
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
        Me.txtLoyaltyPointsDefaultsTitle.Location = New System.Drawing.Point(15, 248)
        Me.txtLoyaltyPointsDefaultsTitle.Multiline = True
        Me.txtLoyaltyPointsDefaultsTitle.Name = "txtLoyaltyPointsDefaultsTitle"
        Me.txtLoyaltyPointsDefaultsTitle.ReadOnly = True
        Me.txtLoyaltyPointsDefaultsTitle.Size = New System.Drawing.Size(449, 16)
        Me.txtLoyaltyPointsDefaultsTitle.TabIndex = 62
        Me.txtLoyaltyPointsDefaultsTitle.Text = "Points earned per product category (note: only applies to new products)"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(92, 37)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(416, 81)
        Me.TextBox1.TabIndex = 61
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'txtLoyaltyPointsEarnValue
        '
        Me.txtLoyaltyPointsEarnValue.Location = New System.Drawing.Point(331, 210)
        Me.txtLoyaltyPointsEarnValue.Name = "txtLoyaltyPointsEarnValue"
        Me.txtLoyaltyPointsEarnValue.Size = New System.Drawing.Size(55, 23)
        Me.txtLoyaltyPointsEarnValue.TabIndex = 48
        '
        'Label126
        '
        Me.Label126.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label126.Location = New System.Drawing.Point(176, 139)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(333, 2)
        Me.Label126.TabIndex = 46
        '
        'txtLoyaltyPointsExpiryDays
        '
        Me.txtLoyaltyPointsExpiryDays.Location = New System.Drawing.Point(332, 181)
        Me.txtLoyaltyPointsExpiryDays.MaxLength = 365
        Me.txtLoyaltyPointsExpiryDays.Name = "txtLoyaltyPointsExpiryDays"
        Me.txtLoyaltyPointsExpiryDays.Size = New System.Drawing.Size(54, 23)
        Me.txtLoyaltyPointsExpiryDays.TabIndex = 43
        '
        'txtLoyaltyPointsRedeemValue
        '
        Me.txtLoyaltyPointsRedeemValue.Location = New System.Drawing.Point(331, 152)
        Me.txtLoyaltyPointsRedeemValue.Name = "txtLoyaltyPointsRedeemValue"
        Me.txtLoyaltyPointsRedeemValue.Size = New System.Drawing.Size(55, 23)
        Me.txtLoyaltyPointsRedeemValue.TabIndex = 42
        '
        'cbLoyaltyPointsEnabled
        '
        Me.cbLoyaltyPointsEnabled.Location = New System.Drawing.Point(6, 123)
        Me.cbLoyaltyPointsEnabled.Name = "cbLoyaltyPointsEnabled"
        Me.cbLoyaltyPointsEnabled.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbLoyaltyPointsEnabled.Size = New System.Drawing.Size(156, 26)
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
        Me.dgvLoyaltyPoints.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvLoyaltyPoints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLoyaltyPoints.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Category, Me.DefaultLoyaltyPoints, Me.SubCategory})
        Me.dgvLoyaltyPoints.Location = New System.Drawing.Point(14, 269)
        Me.dgvLoyaltyPoints.Name = "dgvLoyaltyPoints"
        Me.dgvLoyaltyPoints.RowHeadersVisible = False
        Me.dgvLoyaltyPoints.Size = New System.Drawing.Size(496, 209)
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
        Me.lblLoyaltyPoints.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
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
        'tpProductsAdvanced
        '
        Me.tpProductsAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpProductsAdvanced.Controls.Add(Me.btnProductsApplyCostPriceDefaults)
        Me.tpProductsAdvanced.Controls.Add(Me.TextBox32)
        Me.tpProductsAdvanced.Controls.Add(Me.cbProductsCostPriceAffectsSellPrice)
        Me.tpProductsAdvanced.Controls.Add(Me.PictureBox5)
        Me.tpProductsAdvanced.Controls.Add(Me.PictureBox29)
        Me.tpProductsAdvanced.Controls.Add(Me.Label23)
        Me.tpProductsAdvanced.Controls.Add(Me.Label20)
        Me.tpProductsAdvanced.Controls.Add(Me.txtSummaryAdvancedProducts)
        Me.tpProductsAdvanced.Controls.Add(Me.ResetTemporaryAllocationsButton)
        Me.tpProductsAdvanced.Controls.Add(Me.PelviriaHelpButton18)
        Me.tpProductsAdvanced.Controls.Add(Me.Button1)
        Me.tpProductsAdvanced.Controls.Add(Me.PictureBox17)
        Me.tpProductsAdvanced.Controls.Add(Me.Label53)
        Me.tpProductsAdvanced.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpProductsAdvanced.Location = New System.Drawing.Point(4, 24)
        Me.tpProductsAdvanced.Name = "tpProductsAdvanced"
        Me.tpProductsAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProductsAdvanced.Size = New System.Drawing.Size(520, 482)
        Me.tpProductsAdvanced.TabIndex = 2
        Me.tpProductsAdvanced.Text = "Advanced"
        '
        'TextBox32
        '
        Me.TextBox32.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox32.Location = New System.Drawing.Point(91, 247)
        Me.TextBox32.Multiline = True
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.ReadOnly = True
        Me.TextBox32.Size = New System.Drawing.Size(408, 35)
        Me.TextBox32.TabIndex = 64
        Me.TextBox32.Text = "The following setting only affects the default values for newly created products. " &
    "Changing it will not affect existing products." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(11, 358)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox5.TabIndex = 62
        Me.PictureBox5.TabStop = False
        '
        'PictureBox29
        '
        Me.PictureBox29.Image = CType(resources.GetObject("PictureBox29.Image"), System.Drawing.Image)
        Me.PictureBox29.Location = New System.Drawing.Point(11, 218)
        Me.PictureBox29.Name = "PictureBox29"
        Me.PictureBox29.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox29.TabIndex = 62
        Me.PictureBox29.TabStop = False
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.Location = New System.Drawing.Point(91, 358)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(354, 26)
        Me.Label23.TabIndex = 61
        Me.Label23.Text = "Advanced Tools"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.Location = New System.Drawing.Point(91, 218)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(354, 26)
        Me.Label20.TabIndex = 61
        Me.Label20.Text = "Default Product Pricing"
        '
        'txtSummaryAdvancedProducts
        '
        Me.txtSummaryAdvancedProducts.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSummaryAdvancedProducts.Location = New System.Drawing.Point(91, 37)
        Me.txtSummaryAdvancedProducts.Multiline = True
        Me.txtSummaryAdvancedProducts.Name = "txtSummaryAdvancedProducts"
        Me.txtSummaryAdvancedProducts.ReadOnly = True
        Me.txtSummaryAdvancedProducts.Size = New System.Drawing.Size(408, 83)
        Me.txtSummaryAdvancedProducts.TabIndex = 60
        Me.txtSummaryAdvancedProducts.Text = "Whenever you add a new product in Pelviria, a SKU number is automatically generated" &
    " for it." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If yo" &
    "u would like change the next SKU number that will be assigned to a new product y" &
    "ou can do so here." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PelviriaHelpButton18
        '
        Me.PelviriaHelpButton18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton18.HelpTopicUrl = "https://www.vendor.example/Help/options_products_advanced"
        Me.PelviriaHelpButton18.Image = CType(resources.GetObject("PelviriaHelpButton18.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton18.Location = New System.Drawing.Point(497, 9)
        Me.PelviriaHelpButton18.Name = "PelviriaHelpButton18"
        Me.PelviriaHelpButton18.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton18.TabIndex = 53
        Me.PelviriaHelpButton18.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(94, 131)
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
        Me.Label53.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label53.Location = New System.Drawing.Point(91, 11)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(354, 26)
        Me.Label53.TabIndex = 49
        Me.Label53.Text = "Change Product SKU Auto-numbering"
        '
        'tpPurchasing
        '
        Me.tpPurchasing.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchasing.Controls.Add(Me.tcPurchases)
        Me.tpPurchasing.Location = New System.Drawing.Point(124, 4)
        Me.tpPurchasing.Name = "tpPurchasing"
        Me.tpPurchasing.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPurchasing.Size = New System.Drawing.Size(534, 516)
        Me.tpPurchasing.TabIndex = 5
        Me.tpPurchasing.Text = "Purchases"
        '
        'tcPurchases
        '
        Me.tcPurchases.Controls.Add(Me.tpPurchasesTypes)
        Me.tcPurchases.Controls.Add(Me.tpAutoPurchaser)
        Me.tcPurchases.Controls.Add(Me.tpPurchasesAdvanced)
        Me.tcPurchases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcPurchases.Location = New System.Drawing.Point(3, 3)
        Me.tcPurchases.Name = "tcPurchases"
        Me.tcPurchases.SelectedIndex = 0
        Me.tcPurchases.Size = New System.Drawing.Size(528, 510)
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
        Me.tpPurchasesTypes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpPurchasesTypes.Location = New System.Drawing.Point(4, 24)
        Me.tpPurchasesTypes.Name = "tpPurchasesTypes"
        Me.tpPurchasesTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPurchasesTypes.Size = New System.Drawing.Size(520, 482)
        Me.tpPurchasesTypes.TabIndex = 0
        Me.tpPurchasesTypes.Text = "Purchase Types"
        '
        'TextBox22
        '
        Me.TextBox22.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox22.Location = New System.Drawing.Point(91, 30)
        Me.TextBox22.Multiline = True
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.ReadOnly = True
        Me.TextBox22.Size = New System.Drawing.Size(412, 71)
        Me.TextBox22.TabIndex = 62
        Me.TextBox22.Text = "Purchase types (or Nominal Codes as they are often called) are used to describe th" &
    "e types of purchase that you raise in Pelviria." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use" &
    " the table below to create and edit purchase types."
        '
        'PelviriaHelpButton19
        '
        Me.PelviriaHelpButton19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton19.HelpTopicUrl = "https://www.vendor.example/Help/options_purchases_purchase_types"
        Me.PelviriaHelpButton19.Image = CType(resources.GetObject("PelviriaHelpButton19.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton19.Location = New System.Drawing.Point(497, 9)
        Me.PelviriaHelpButton19.Name = "PelviriaHelpButton19"
        Me.PelviriaHelpButton19.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton19.TabIndex = 6
        Me.PelviriaHelpButton19.TabStop = False
        '
        'ddlPurchasesDefaultPurchaseTypeID
        '
        Me.ddlPurchasesDefaultPurchaseTypeID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddlPurchasesDefaultPurchaseTypeID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPurchasesDefaultPurchaseTypeID.FormattingEnabled = True
        Me.ddlPurchasesDefaultPurchaseTypeID.Location = New System.Drawing.Point(238, 453)
        Me.ddlPurchasesDefaultPurchaseTypeID.Name = "ddlPurchasesDefaultPurchaseTypeID"
        Me.ddlPurchasesDefaultPurchaseTypeID.Size = New System.Drawing.Size(275, 23)
        Me.ddlPurchasesDefaultPurchaseTypeID.TabIndex = 5
        '
        'Label119
        '
        Me.Label119.Location = New System.Drawing.Point(11, 449)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(174, 26)
        Me.Label119.TabIndex = 4
        Me.Label119.Text = "Default Purchase Type"
        Me.Label119.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label30.Location = New System.Drawing.Point(91, 11)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(91, 15)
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
                        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvPurchaseTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPurchaseTypes.Location = New System.Drawing.Point(11, 107)
        Me.dgvPurchaseTypes.Name = "dgvPurchaseTypes"
        Me.dgvPurchaseTypes.Size = New System.Drawing.Size(499, 338)
        Me.dgvPurchaseTypes.TabIndex = 0
        '
        'tpAutoPurchaser
        '
        Me.tpAutoPurchaser.BackColor = System.Drawing.SystemColors.Control
        Me.tpAutoPurchaser.Controls.Add(Me.btnPurchasesApplyAutoPurchaseProductsBehaviour)
        Me.tpAutoPurchaser.Controls.Add(Me.TextBox33)
        Me.tpAutoPurchaser.Controls.Add(Me.cbAutoPurchaseProducts)
        Me.tpAutoPurchaser.Controls.Add(Me.PictureBox31)
        Me.tpAutoPurchaser.Controls.Add(Me.Label26)
        Me.tpAutoPurchaser.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpAutoPurchaser.Location = New System.Drawing.Point(4, 24)
        Me.tpAutoPurchaser.Name = "tpAutoPurchaser"
        Me.tpAutoPurchaser.Size = New System.Drawing.Size(520, 482)
        Me.tpAutoPurchaser.TabIndex = 2
        Me.tpAutoPurchaser.Text = "Auto Purchaser"
        '
        'TextBox33
        '
        Me.TextBox33.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox33.Location = New System.Drawing.Point(90, 46)
        Me.TextBox33.Multiline = True
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.ReadOnly = True
        Me.TextBox33.Size = New System.Drawing.Size(408, 35)
        Me.TextBox33.TabIndex = 74
        Me.TextBox33.Text = "The following setting only affects the default values for newly created products. " &
    "Changing it will not affect existing products." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PictureBox31
        '
        Me.PictureBox31.Image = CType(resources.GetObject("PictureBox31.Image"), System.Drawing.Image)
        Me.PictureBox31.Location = New System.Drawing.Point(10, 17)
        Me.PictureBox31.Name = "PictureBox31"
        Me.PictureBox31.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox31.TabIndex = 72
        Me.PictureBox31.TabStop = False
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label26.Location = New System.Drawing.Point(90, 17)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(354, 26)
        Me.Label26.TabIndex = 71
        Me.Label26.Text = "Default Behaviour"
        '
        'tpPurchasesAdvanced
        '
        Me.tpPurchasesAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchasesAdvanced.Controls.Add(Me.TextBox23)
        Me.tpPurchasesAdvanced.Controls.Add(Me.PelviriaHelpButton20)
        Me.tpPurchasesAdvanced.Controls.Add(Me.btnPurchasesChangeNumber)
        Me.tpPurchasesAdvanced.Controls.Add(Me.PictureBox19)
        Me.tpPurchasesAdvanced.Controls.Add(Me.Label59)
        Me.tpPurchasesAdvanced.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpPurchasesAdvanced.Location = New System.Drawing.Point(4, 24)
        Me.tpPurchasesAdvanced.Name = "tpPurchasesAdvanced"
        Me.tpPurchasesAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPurchasesAdvanced.Size = New System.Drawing.Size(520, 482)
        Me.tpPurchasesAdvanced.TabIndex = 1
        Me.tpPurchasesAdvanced.Text = "Advanced"
        '
        'TextBox23
        '
        Me.TextBox23.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox23.Location = New System.Drawing.Point(91, 30)
        Me.TextBox23.Multiline = True
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.ReadOnly = True
        Me.TextBox23.Size = New System.Drawing.Size(415, 95)
        Me.TextBox23.TabIndex = 63
        Me.TextBox23.Text = "Whenever you raise a new purchase in Pelviria, a number is automatically generated " &
    "for it." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you would lik" &
    "e change the next number that will be assigned to a new purchase you can do so h" &
    "ere."
        '
        'PelviriaHelpButton20
        '
        Me.PelviriaHelpButton20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton20.HelpTopicUrl = "https://www.vendor.example/Help/options_purchases_advanced"
        Me.PelviriaHelpButton20.Image = CType(resources.GetObject("PelviriaHelpButton20.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton20.Location = New System.Drawing.Point(497, 9)
        Me.PelviriaHelpButton20.Name = "PelviriaHelpButton20"
        Me.PelviriaHelpButton20.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton20.TabIndex = 61
        Me.PelviriaHelpButton20.TabStop = False
        '
        'btnPurchasesChangeNumber
        '
        Me.btnPurchasesChangeNumber.Location = New System.Drawing.Point(94, 131)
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
        Me.Label59.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label59.Location = New System.Drawing.Point(91, 11)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(197, 15)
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
        Me.tpGeneral.Size = New System.Drawing.Size(534, 516)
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
        Me.tcGeneral.Size = New System.Drawing.Size(528, 510)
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
        Me.tpDocumentManagement.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpDocumentManagement.Location = New System.Drawing.Point(4, 24)
        Me.tpDocumentManagement.Name = "tpDocumentManagement"
        Me.tpDocumentManagement.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDocumentManagement.Size = New System.Drawing.Size(520, 482)
        Me.tpDocumentManagement.TabIndex = 0
        Me.tpDocumentManagement.Text = "Document Management"
        '
        'TextBox24
        '
        Me.TextBox24.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox24.Location = New System.Drawing.Point(91, 29)
        Me.TextBox24.Multiline = True
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.ReadOnly = True
        Me.TextBox24.Size = New System.Drawing.Size(420, 117)
        Me.TextBox24.TabIndex = 63
        Me.TextBox24.Text = resources.GetString("TextBox24.Text")
        '
        'PelviriaHelpButton21
        '
        Me.PelviriaHelpButton21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton21.HelpTopicUrl = "https://www.vendor.example/Help/options_general_document_management_system"
        Me.PelviriaHelpButton21.Image = CType(resources.GetObject("PelviriaHelpButton21.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton21.Location = New System.Drawing.Point(497, 9)
        Me.PelviriaHelpButton21.Name = "PelviriaHelpButton21"
        Me.PelviriaHelpButton21.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton21.TabIndex = 54
        Me.PelviriaHelpButton21.TabStop = False
        '
        'pnDocumentsRootPath
        '
        Me.pnDocumentsRootPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnDocumentsRootPath.Controls.Add(Me.TextBox26)
        Me.pnDocumentsRootPath.Controls.Add(Me.TextBox25)
        Me.pnDocumentsRootPath.Controls.Add(Me.cbDocumentEnableOutlook)
        Me.pnDocumentsRootPath.Controls.Add(Me.txtDocumentPath)
        Me.pnDocumentsRootPath.Controls.Add(Me.btnDocumentPathBrowse)
        Me.pnDocumentsRootPath.Controls.Add(Me.Label84)
        Me.pnDocumentsRootPath.Location = New System.Drawing.Point(31, 173)
        Me.pnDocumentsRootPath.Name = "pnDocumentsRootPath"
        Me.pnDocumentsRootPath.Size = New System.Drawing.Size(475, 302)
        Me.pnDocumentsRootPath.TabIndex = 53
        '
        'TextBox26
        '
        Me.TextBox26.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox26.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox26.Enabled = False
        Me.TextBox26.Location = New System.Drawing.Point(54, 251)
        Me.TextBox26.Multiline = True
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.ReadOnly = True
        Me.TextBox26.Size = New System.Drawing.Size(383, 41)
        Me.TextBox26.TabIndex = 65
        Me.TextBox26.Text = "Enable this option to allow quotes and invoices to be created as PDF and attached " &
    "to an Outlook email at the click of a button."
        '
        'TextBox25
        '
        Me.TextBox25.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox25.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox25.Enabled = False
        Me.TextBox25.Location = New System.Drawing.Point(54, 59)
        Me.TextBox25.Multiline = True
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.ReadOnly = True
        Me.TextBox25.Size = New System.Drawing.Size(383, 163)
        Me.TextBox25.TabIndex = 64
        Me.TextBox25.Text = resources.GetString("TextBox25.Text")
        '
        'cbDocumentEnableOutlook
        '
        Me.cbDocumentEnableOutlook.Enabled = False
        Me.cbDocumentEnableOutlook.Location = New System.Drawing.Point(24, 228)
        Me.cbDocumentEnableOutlook.Name = "cbDocumentEnableOutlook"
        Me.cbDocumentEnableOutlook.Size = New System.Drawing.Size(222, 18)
        Me.cbDocumentEnableOutlook.TabIndex = 48
        Me.cbDocumentEnableOutlook.Text = "Enable Microsoft Outlook integration"
        Me.cbDocumentEnableOutlook.UseVisualStyleBackColor = True
        '
        'txtDocumentPath
        '
        Me.txtDocumentPath.Enabled = False
        Me.txtDocumentPath.Location = New System.Drawing.Point(24, 28)
        Me.txtDocumentPath.Name = "txtDocumentPath"
        Me.txtDocumentPath.Size = New System.Drawing.Size(342, 23)
        Me.txtDocumentPath.TabIndex = 45
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Enabled = False
        Me.Label84.ForeColor = System.Drawing.Color.Green
        Me.Label84.Location = New System.Drawing.Point(22, 9)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(202, 15)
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
        Me.Label83.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label83.Location = New System.Drawing.Point(91, 11)
        Me.Label83.Margin = New System.Windows.Forms.Padding(3)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(143, 15)
        Me.Label83.TabIndex = 50
        Me.Label83.Text = "Document Management"
        '
        'cbDocumentManagementEnabled
        '
        Me.cbDocumentManagementEnabled.Location = New System.Drawing.Point(31, 149)
        Me.cbDocumentManagementEnabled.Name = "cbDocumentManagementEnabled"
        Me.cbDocumentManagementEnabled.Size = New System.Drawing.Size(194, 19)
        Me.cbDocumentManagementEnabled.TabIndex = 49
        Me.cbDocumentManagementEnabled.Text = "Enable Document Management"
        Me.cbDocumentManagementEnabled.UseVisualStyleBackColor = True
        '
        'tpEmail
        '
        Me.tpEmail.BackColor = System.Drawing.SystemColors.Control
        Me.tpEmail.Controls.Add(Me.cbSMTPSTARTTLS)
        Me.tpEmail.Controls.Add(Me.txtSMTPPort)
        Me.tpEmail.Controls.Add(Me.Label24)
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
        Me.tpEmail.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpEmail.Location = New System.Drawing.Point(4, 24)
        Me.tpEmail.Name = "tpEmail"
        Me.tpEmail.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEmail.Size = New System.Drawing.Size(520, 482)
        Me.tpEmail.TabIndex = 1
        Me.tpEmail.Text = "Email"
        '
        'cbSMTPSTARTTLS
        '
        Me.cbSMTPSTARTTLS.Location = New System.Drawing.Point(178, 205)
        Me.cbSMTPSTARTTLS.Name = "cbSMTPSTARTTLS"
        Me.cbSMTPSTARTTLS.Size = New System.Drawing.Size(255, 19)
        Me.cbSMTPSTARTTLS.TabIndex = 67
        Me.cbSMTPSTARTTLS.Text = "Use STARTTLS Encryption"
        Me.cbSMTPSTARTTLS.UseVisualStyleBackColor = True
        '
        'txtSMTPPort
        '
        Me.txtSMTPPort.Location = New System.Drawing.Point(178, 176)
        Me.txtSMTPPort.Name = "txtSMTPPort"
        Me.txtSMTPPort.Size = New System.Drawing.Size(255, 23)
        Me.txtSMTPPort.TabIndex = 66
        Me.txtSMTPPort.Text = "SMTP_SERVER_PORT"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(91, 179)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(81, 20)
        Me.Label24.TabIndex = 65
        Me.Label24.Text = "Port"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBox27
        '
        Me.TextBox27.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox27.Location = New System.Drawing.Point(91, 29)
        Me.TextBox27.Multiline = True
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.ReadOnly = True
        Me.TextBox27.Size = New System.Drawing.Size(420, 114)
        Me.TextBox27.TabIndex = 64
        Me.TextBox27.Text = resources.GetString("TextBox27.Text")
        '
        'PelviriaHelpButton22
        '
        Me.PelviriaHelpButton22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PelviriaHelpButton22.HelpTopicUrl = "https://www.vendor.example/Help/options_general_email"
        Me.PelviriaHelpButton22.Image = CType(resources.GetObject("PelviriaHelpButton22.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton22.Location = New System.Drawing.Point(497, 9)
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
        Me.Label41.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label41.Location = New System.Drawing.Point(91, 11)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(110, 15)
        Me.Label41.TabIndex = 48
        Me.Label41.Text = "Email Notifications"
        '
        'txtSMTPPassword
        '
        Me.txtSMTPPassword.Enabled = False
        Me.txtSMTPPassword.Location = New System.Drawing.Point(178, 324)
        Me.txtSMTPPassword.Name = "txtSMTPPassword"
        Me.txtSMTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPPassword.Size = New System.Drawing.Size(255, 23)
        Me.txtSMTPPassword.TabIndex = 4
        Me.txtSMTPPassword.Text = "SMTP_PASSWORD"
        '
        'txtSMTPUsername
        '
        Me.txtSMTPUsername.Enabled = False
        Me.txtSMTPUsername.Location = New System.Drawing.Point(178, 294)
        Me.txtSMTPUsername.Name = "txtSMTPUsername"
        Me.txtSMTPUsername.Size = New System.Drawing.Size(255, 23)
        Me.txtSMTPUsername.TabIndex = 3
        Me.txtSMTPUsername.Text = "SMTP_USERNAME"
        '
        'txtSMTPSender
        '
        Me.txtSMTPSender.BackColor = System.Drawing.SystemColors.Window
        Me.txtSMTPSender.Location = New System.Drawing.Point(178, 391)
        Me.txtSMTPSender.Name = "txtSMTPSender"
        Me.txtSMTPSender.Size = New System.Drawing.Size(255, 23)
        Me.txtSMTPSender.TabIndex = 5
        Me.txtSMTPSender.Text = "EMAIL_SENDER_DATABOT"
        '
        'txtSMTPServer
        '
        Me.txtSMTPServer.Location = New System.Drawing.Point(178, 147)
        Me.txtSMTPServer.Name = "txtSMTPServer"
        Me.txtSMTPServer.Size = New System.Drawing.Size(255, 23)
        Me.txtSMTPServer.TabIndex = 1
        Me.txtSMTPServer.Text = "SMTP_SERVER_NAME"
        '
        'lblSMTPPassword
        '
        Me.lblSMTPPassword.Location = New System.Drawing.Point(94, 317)
        Me.lblSMTPPassword.Name = "lblSMTPPassword"
        Me.lblSMTPPassword.Size = New System.Drawing.Size(78, 32)
        Me.lblSMTPPassword.TabIndex = 46
        Me.lblSMTPPassword.Text = "Password"
        Me.lblSMTPPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSMTPUsername
        '
        Me.lblSMTPUsername.Location = New System.Drawing.Point(77, 287)
        Me.lblSMTPUsername.Name = "lblSMTPUsername"
        Me.lblSMTPUsername.Size = New System.Drawing.Size(95, 32)
        Me.lblSMTPUsername.TabIndex = 44
        Me.lblSMTPUsername.Text = "User Name"
        Me.lblSMTPUsername.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSMTPAuthentication
        '
        Me.cbSMTPAuthentication.Location = New System.Drawing.Point(96, 259)
        Me.cbSMTPAuthentication.Name = "cbSMTPAuthentication"
        Me.cbSMTPAuthentication.Size = New System.Drawing.Size(295, 19)
        Me.cbSMTPAuthentication.TabIndex = 2
        Me.cbSMTPAuthentication.Text = "My outgoing server (SMTP) requires authentication"
        Me.cbSMTPAuthentication.UseVisualStyleBackColor = True

    End Sub

#End Region



End Class
