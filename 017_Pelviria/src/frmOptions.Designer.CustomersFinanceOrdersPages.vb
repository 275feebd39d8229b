Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tcMain.Controls.Add(Me.tpQuotesInvoices)
        Me.tcMain.Controls.Add(Me.tpEPOS)
        Me.tcMain.Controls.Add(Me.tpProducts)
        Me.tcMain.Controls.Add(Me.tpPurchasing)
        Me.tcMain.Controls.Add(Me.tpGeneral)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.HotTrack = True
        Me.tcMain.HotTrackColor = System.Drawing.Color.Blue
        Me.tcMain.Location = New System.Drawing.Point(0, 96)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(615, 473)
        Me.tcMain.TabIndex = 1
        Me.tcMain.TabSize = New System.Drawing.Size(120, 30)
        Me.tcMain.TabTextAlignment = System.Drawing.StringAlignment.[Near]
        '
        'tpCustomers
        '
        Me.tpCustomers.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomers.Controls.Add(Me.tcCustomers)
        Me.tpCustomers.ImageKey = "users4.png"
        Me.tpCustomers.Location = New System.Drawing.Point(124, 4)
        Me.tpCustomers.Name = "tpCustomers"
        Me.tpCustomers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomers.Size = New System.Drawing.Size(487, 465)
        Me.tpCustomers.TabIndex = 6
        Me.tpCustomers.Text = "Customers"
        '
        'tcCustomers
        '
        Me.tcCustomers.Controls.Add(Me.tpCustomersPhoneDialing)
        Me.tcCustomers.Controls.Add(Me.tpCustomerTypes)
        Me.tcCustomers.Controls.Add(Me.tpCustomersPostcode)
        Me.tcCustomers.Controls.Add(Me.tpCustomersAdvanced)
        Me.tcCustomers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcCustomers.Location = New System.Drawing.Point(3, 3)
        Me.tcCustomers.Name = "tcCustomers"
        Me.tcCustomers.SelectedIndex = 0
        Me.tcCustomers.Size = New System.Drawing.Size(481, 459)
        Me.tcCustomers.TabIndex = 45
        '
        'tpCustomersPhoneDialing
        '
        Me.tpCustomersPhoneDialing.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomersPhoneDialing.Controls.Add(Me.TextBox6)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.TextBox5)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.PelviriaHelpButton11)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.PictureBox15)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.Label50)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.Label55)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.Label48)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.Label49)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.txtCustomersURLSuffix)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.txtCustomersURLPrefix)
        Me.tpCustomersPhoneDialing.Location = New System.Drawing.Point(4, 22)
        Me.tpCustomersPhoneDialing.Name = "tpCustomersPhoneDialing"
        Me.tpCustomersPhoneDialing.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomersPhoneDialing.Size = New System.Drawing.Size(473, 433)
        Me.tpCustomersPhoneDialing.TabIndex = 0
        Me.tpCustomersPhoneDialing.Text = "Phone Dialing"
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox6.Location = New System.Drawing.Point(94, 27)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(361, 111)
        Me.TextBox6.TabIndex = 47
        Me.TextBox6.Text = resources.GetString("TextBox6.Text")
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox5.Location = New System.Drawing.Point(28, 263)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(427, 148)
        Me.TextBox5.TabIndex = 46
        Me.TextBox5.Text = resources.GetString("TextBox5.Text")
        '
        'PelviriaHelpButton11
        '
        Me.PelviriaHelpButton11.HelpTopicUrl = "http://www.pelviria.example/Help/options_customers_phone_dialling"
        Me.PelviriaHelpButton11.Image = CType(resources.GetObject("PelviriaHelpButton11.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton11.Location = New System.Drawing.Point(454, 4)
        Me.PelviriaHelpButton11.Name = "PelviriaHelpButton11"
        Me.PelviriaHelpButton11.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton11.TabIndex = 45
        Me.PelviriaHelpButton11.TabStop = False
        '
        'PictureBox15
        '
        Me.PictureBox15.Image = CType(resources.GetObject("PictureBox15.Image"), System.Drawing.Image)
        Me.PictureBox15.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox15.TabIndex = 41
        Me.PictureBox15.TabStop = False
        '
        'Label50
        '
        Me.Label50.ForeColor = System.Drawing.Color.Blue
        Me.Label50.Location = New System.Drawing.Point(11, 178)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(73, 32)
        Me.Label50.TabIndex = 44
        Me.Label50.Text = "URL Suffix"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(25, 228)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(97, 32)
        Me.Label55.TabIndex = 39
        Me.Label55.Text = "Example: "
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(91, 11)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(133, 13)
        Me.Label48.TabIndex = 39
        Me.Label48.Text = "Phone Dialing Options"
        '
        'Label49
        '
        Me.Label49.ForeColor = System.Drawing.Color.Blue
        Me.Label49.Location = New System.Drawing.Point(11, 137)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(73, 32)
        Me.Label49.TabIndex = 44
        Me.Label49.Text = "URL Prefix"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustomersURLSuffix
        '
        Me.txtCustomersURLSuffix.ForeColor = System.Drawing.Color.Blue
        Me.txtCustomersURLSuffix.Location = New System.Drawing.Point(90, 185)
        Me.txtCustomersURLSuffix.Name = "txtCustomersURLSuffix"
        Me.txtCustomersURLSuffix.Size = New System.Drawing.Size(365, 20)
        Me.txtCustomersURLSuffix.TabIndex = 43
        '
        'txtCustomersURLPrefix
        '
        Me.txtCustomersURLPrefix.ForeColor = System.Drawing.Color.Blue
        Me.txtCustomersURLPrefix.Location = New System.Drawing.Point(90, 144)
        Me.txtCustomersURLPrefix.Name = "txtCustomersURLPrefix"
        Me.txtCustomersURLPrefix.Size = New System.Drawing.Size(365, 20)
        Me.txtCustomersURLPrefix.TabIndex = 42
        '
        'tpCustomerTypes
        '
        Me.tpCustomerTypes.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomerTypes.Controls.Add(Me.TextBox11)
        Me.tpCustomerTypes.Controls.Add(Me.TextBox7)
        Me.tpCustomerTypes.Controls.Add(Me.PelviriaHelpButton12)
        Me.tpCustomerTypes.Controls.Add(Me.PictureBox20)
        Me.tpCustomerTypes.Controls.Add(Me.Label62)
        Me.tpCustomerTypes.Controls.Add(Me.ddlDefaultCustomerType)
        Me.tpCustomerTypes.Controls.Add(Me.dgvCustomerTypes)
        Me.tpCustomerTypes.Location = New System.Drawing.Point(4, 22)
        Me.tpCustomerTypes.Name = "tpCustomerTypes"
        Me.tpCustomerTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomerTypes.Size = New System.Drawing.Size(473, 433)
        Me.tpCustomerTypes.TabIndex = 2
        Me.tpCustomerTypes.Text = "Customer Types"
        '
        'TextBox11
        '
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox11.Location = New System.Drawing.Point(12, 409)
        Me.TextBox11.Multiline = True
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.ReadOnly = True
        Me.TextBox11.Size = New System.Drawing.Size(228, 24)
        Me.TextBox11.TabIndex = 49
        Me.TextBox11.Text = "Default Customer Type for new customers"
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox7.Location = New System.Drawing.Point(95, 26)
        Me.TextBox7.Multiline = True
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(371, 71)
        Me.TextBox7.TabIndex = 48
        Me.TextBox7.Text = resources.GetString("TextBox7.Text")
        '
        'PelviriaHelpButton12
        '
        Me.PelviriaHelpButton12.HelpTopicUrl = "http://www.pelviria.example/Help/options_customers_customer_types"
        Me.PelviriaHelpButton12.Image = CType(resources.GetObject("PelviriaHelpButton12.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton12.Location = New System.Drawing.Point(454, 4)
        Me.PelviriaHelpButton12.Name = "PelviriaHelpButton12"
        Me.PelviriaHelpButton12.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton12.TabIndex = 18
        Me.PelviriaHelpButton12.TabStop = False
        '
        'PictureBox20
        '
        Me.PictureBox20.Image = CType(resources.GetObject("PictureBox20.Image"), System.Drawing.Image)
        Me.PictureBox20.Location = New System.Drawing.Point(12, 9)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox20.TabIndex = 15
        Me.PictureBox20.TabStop = False
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(92, 9)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(97, 13)
        Me.Label62.TabIndex = 13
        Me.Label62.Text = "Customer Types"
        '
        'ddlDefaultCustomerType
        '
        Me.ddlDefaultCustomerType.DisplayMember = "CustomerTypes.Description"
        Me.ddlDefaultCustomerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDefaultCustomerType.FormattingEnabled = True
        Me.ddlDefaultCustomerType.Location = New System.Drawing.Point(247, 406)
        Me.ddlDefaultCustomerType.Name = "ddlDefaultCustomerType"
        Me.ddlDefaultCustomerType.Size = New System.Drawing.Size(220, 21)
        Me.ddlDefaultCustomerType.TabIndex = 16
        '
        'dgvCustomerTypes
        '
        Me.dgvCustomerTypes.AllowUserToResizeRows = False
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.Honeydew
        Me.dgvCustomerTypes.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle17
        Me.dgvCustomerTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCustomerTypes.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.dgvCustomerTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCustomerTypes.DefaultCellStyle = DataGridViewCellStyle19
        Me.dgvCustomerTypes.Location = New System.Drawing.Point(4, 119)
        Me.dgvCustomerTypes.Name = "dgvCustomerTypes"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCustomerTypes.RowHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.dgvCustomerTypes.Size = New System.Drawing.Size(464, 281)
        Me.dgvCustomerTypes.TabIndex = 12
        '
        'tpCustomersPostcode
        '
        Me.tpCustomersPostcode.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomersPostcode.Controls.Add(Me.TextBox9)
        Me.tpCustomersPostcode.Controls.Add(Me.TextBox8)
        Me.tpCustomersPostcode.Controls.Add(Me.PelviriaHelpButton13)
        Me.tpCustomersPostcode.Controls.Add(Me.hlPurchasePostcodePIN)
        Me.tpCustomersPostcode.Controls.Add(Me.txtPostcodeLookupPIN)
        Me.tpCustomersPostcode.Controls.Add(Me.lblPostcodeUsername)
        Me.tpCustomersPostcode.Controls.Add(Me.cbEnablePostcodeLookups)
        Me.tpCustomersPostcode.Controls.Add(Me.PictureBox23)
        Me.tpCustomersPostcode.Controls.Add(Me.Label70)
        Me.tpCustomersPostcode.Location = New System.Drawing.Point(4, 22)
        Me.tpCustomersPostcode.Name = "tpCustomersPostcode"
        Me.tpCustomersPostcode.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomersPostcode.Size = New System.Drawing.Size(473, 433)
        Me.tpCustomersPostcode.TabIndex = 3
        Me.tpCustomersPostcode.Text = "Postcode Lookup"
        '
        'TextBox9
        '
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox9.Location = New System.Drawing.Point(95, 262)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        Me.TextBox9.Size = New System.Drawing.Size(303, 53)
        Me.TextBox9.TabIndex = 50
        Me.TextBox9.Text = "To use this service you will require an active internet connection and a valid Pos" &
    "tcode Lookup PIN."
        '
        'TextBox8
        '
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox8.Location = New System.Drawing.Point(95, 26)
        Me.TextBox8.Multiline = True
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.Size = New System.Drawing.Size(371, 99)
        Me.TextBox8.TabIndex = 49
        Me.TextBox8.Text = resources.GetString("TextBox8.Text")
        '
        'PelviriaHelpButton13
        '
        Me.PelviriaHelpButton13.HelpTopicUrl = "http://www.pelviria.example/Help/options_customers_postcode_lookups"
        Me.PelviriaHelpButton13.Image = CType(resources.GetObject("PelviriaHelpButton13.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton13.Location = New System.Drawing.Point(454, 4)
        Me.PelviriaHelpButton13.Name = "PelviriaHelpButton13"
        Me.PelviriaHelpButton13.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton13.TabIndex = 23
        Me.PelviriaHelpButton13.TabStop = False
        '
        'hlPurchasePostcodePIN
        '
        Me.hlPurchasePostcodePIN.Location = New System.Drawing.Point(92, 318)
        Me.hlPurchasePostcodePIN.Name = "hlPurchasePostcodePIN"
        Me.hlPurchasePostcodePIN.Size = New System.Drawing.Size(306, 101)
        Me.hlPurchasePostcodePIN.TabIndex = 22
        Me.hlPurchasePostcodePIN.TabStop = True
        Me.hlPurchasePostcodePIN.Text = "Click here to learn more or to purchase a Postcode Lookup PIN"
        '
        'txtPostcodeLookupPIN
        '
        Me.txtPostcodeLookupPIN.Enabled = False
        Me.txtPostcodeLookupPIN.Location = New System.Drawing.Point(117, 199)
        Me.txtPostcodeLookupPIN.Name = "txtPostcodeLookupPIN"
        Me.txtPostcodeLookupPIN.Size = New System.Drawing.Size(270, 20)
        Me.txtPostcodeLookupPIN.TabIndex = 21
        '
        'lblPostcodeUsername
        '
        Me.lblPostcodeUsername.AutoSize = True
        Me.lblPostcodeUsername.Enabled = False
        Me.lblPostcodeUsername.Location = New System.Drawing.Point(114, 183)
        Me.lblPostcodeUsername.Name = "lblPostcodeUsername"
        Me.lblPostcodeUsername.Size = New System.Drawing.Size(112, 13)
        Me.lblPostcodeUsername.TabIndex = 20
        Me.lblPostcodeUsername.Text = "Postcode Lookup PIN"
        '
        'cbEnablePostcodeLookups
        '
        Me.cbEnablePostcodeLookups.AutoSize = True
        Me.cbEnablePostcodeLookups.Location = New System.Drawing.Point(95, 153)
        Me.cbEnablePostcodeLookups.Name = "cbEnablePostcodeLookups"
        Me.cbEnablePostcodeLookups.Size = New System.Drawing.Size(146, 17)
        Me.cbEnablePostcodeLookups.TabIndex = 19
        Me.cbEnablePostcodeLookups.Text = "Enable postcode lookups"
        Me.cbEnablePostcodeLookups.UseVisualStyleBackColor = True
        '
        'PictureBox23
        '
        Me.PictureBox23.Image = CType(resources.GetObject("PictureBox23.Image"), System.Drawing.Image)
        Me.PictureBox23.Location = New System.Drawing.Point(12, 9)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox23.TabIndex = 18
        Me.PictureBox23.TabStop = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(92, 9)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(106, 13)
        Me.Label70.TabIndex = 16
        Me.Label70.Text = "Postcode Lookup"
        '
        'tpCustomersAdvanced
        '
        Me.tpCustomersAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomersAdvanced.Controls.Add(Me.TextBox10)
        Me.tpCustomersAdvanced.Controls.Add(Me.PelviriaHelpButton14)
        Me.tpCustomersAdvanced.Controls.Add(Me.btnCustomerChangeNumber)
        Me.tpCustomersAdvanced.Controls.Add(Me.PictureBox16)
        Me.tpCustomersAdvanced.Controls.Add(Me.Label52)
        Me.tpCustomersAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tpCustomersAdvanced.Name = "tpCustomersAdvanced"
        Me.tpCustomersAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomersAdvanced.Size = New System.Drawing.Size(473, 433)
        Me.tpCustomersAdvanced.TabIndex = 1
        Me.tpCustomersAdvanced.Text = "Advanced"
        '
        'TextBox10
        '
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox10.Location = New System.Drawing.Point(94, 27)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        Me.TextBox10.Size = New System.Drawing.Size(373, 94)
        Me.TextBox10.TabIndex = 50
        Me.TextBox10.Text = resources.GetString("TextBox10.Text")
        '
        'PelviriaHelpButton14
        '
        Me.PelviriaHelpButton14.HelpTopicUrl = "http://www.pelviria.example/Help/options_customers_advanced"
        Me.PelviriaHelpButton14.Image = CType(resources.GetObject("PelviriaHelpButton14.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton14.Location = New System.Drawing.Point(454, 4)
        Me.PelviriaHelpButton14.Name = "PelviriaHelpButton14"
        Me.PelviriaHelpButton14.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton14.TabIndex = 49
        Me.PelviriaHelpButton14.TabStop = False
        '
        'btnCustomerChangeNumber
        '
        Me.btnCustomerChangeNumber.Location = New System.Drawing.Point(94, 127)
        Me.btnCustomerChangeNumber.Name = "btnCustomerChangeNumber"
        Me.btnCustomerChangeNumber.Size = New System.Drawing.Size(250, 23)
        Me.btnCustomerChangeNumber.TabIndex = 48
        Me.btnCustomerChangeNumber.Text = "Change Customer Auto-numbering"
        Me.btnCustomerChangeNumber.UseVisualStyleBackColor = True
        '
        'PictureBox16
        '
        Me.PictureBox16.Image = CType(resources.GetObject("PictureBox16.Image"), System.Drawing.Image)
        Me.PictureBox16.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox16.TabIndex = 47
        Me.PictureBox16.TabStop = False
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(91, 11)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(198, 13)
        Me.Label52.TabIndex = 45
        Me.Label52.Text = "Change Customer Auto-numbering"
        '
        'tpFinance
        '
        Me.tpFinance.BackColor = System.Drawing.SystemColors.Control
        Me.tpFinance.Controls.Add(Me.tcFinance)
        Me.tpFinance.ImageIndex = 1
        Me.tpFinance.Location = New System.Drawing.Point(124, 4)
        Me.tpFinance.Name = "tpFinance"
        Me.tpFinance.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFinance.Size = New System.Drawing.Size(487, 465)
        Me.tpFinance.TabIndex = 7
        Me.tpFinance.Text = "Finance"
        '
        'tcFinance
        '
        Me.tcFinance.Controls.Add(Me.tpPaymentRouting)
        Me.tcFinance.Controls.Add(Me.tpPaymentTerms)
        Me.tcFinance.Controls.Add(Me.tpFinanceRegionalSettings)
        Me.tcFinance.Controls.Add(Me.tpPaymentSense)
        Me.tcFinance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcFinance.Location = New System.Drawing.Point(3, 3)
        Me.tcFinance.Name = "tcFinance"
        Me.tcFinance.SelectedIndex = 0
        Me.tcFinance.Size = New System.Drawing.Size(481, 459)
        Me.tcFinance.TabIndex = 0
        '
        'tpPaymentRouting
        '
        Me.tpPaymentRouting.BackColor = System.Drawing.SystemColors.Control
        Me.tpPaymentRouting.Controls.Add(Me.TextBox12)
        Me.tpPaymentRouting.Controls.Add(Me.PelviriaHelpButton7)
        Me.tpPaymentRouting.Controls.Add(Me.btnDeletePaymentRouting)
        Me.tpPaymentRouting.Controls.Add(Me.btnEditPaymentRouting)
        Me.tpPaymentRouting.Controls.Add(Me.btnAddPaymentRouting)
        Me.tpPaymentRouting.Controls.Add(Me.Label68)
        Me.tpPaymentRouting.Controls.Add(Me.PictureBox22)
        Me.tpPaymentRouting.Controls.Add(Me.lvPaymentRouting)
        Me.tpPaymentRouting.Location = New System.Drawing.Point(4, 22)
        Me.tpPaymentRouting.Name = "tpPaymentRouting"
        Me.tpPaymentRouting.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPaymentRouting.Size = New System.Drawing.Size(473, 433)
        Me.tpPaymentRouting.TabIndex = 1
        Me.tpPaymentRouting.Text = "Payment Routing"
        '
        'TextBox12
        '
        Me.TextBox12.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox12.Location = New System.Drawing.Point(94, 27)
        Me.TextBox12.Multiline = True
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.ReadOnly = True
        Me.TextBox12.Size = New System.Drawing.Size(372, 120)
        Me.TextBox12.TabIndex = 51
        Me.TextBox12.Text = resources.GetString("TextBox12.Text")
        '
        'PelviriaHelpButton7
        '
        Me.PelviriaHelpButton7.HelpTopicUrl = "http://www.pelviria.example/Help/options_finance_payment_routing"
        Me.PelviriaHelpButton7.Image = CType(resources.GetObject("PelviriaHelpButton7.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton7.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton7.Name = "PelviriaHelpButton7"
        Me.PelviriaHelpButton7.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton7.TabIndex = 31
        Me.PelviriaHelpButton7.TabStop = False
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.Location = New System.Drawing.Point(91, 11)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(103, 13)
        Me.Label68.TabIndex = 28
        Me.Label68.Text = "Payment Routing"
        '
        'PictureBox22
        '
        Me.PictureBox22.Image = CType(resources.GetObject("PictureBox22.Image"), System.Drawing.Image)
        Me.PictureBox22.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox22.TabIndex = 1
        Me.PictureBox22.TabStop = False
        '
        'lvPaymentRouting
        '
        Me.lvPaymentRouting.BackColor = System.Drawing.SystemColors.Window
        Me.lvPaymentRouting.FullRowSelect = True
        Me.lvPaymentRouting.GridLines = True
        Me.lvPaymentRouting.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPaymentRouting.HideSelection = False
        Me.lvPaymentRouting.Location = New System.Drawing.Point(11, 153)
        Me.lvPaymentRouting.Name = "lvPaymentRouting"
        Me.lvPaymentRouting.Size = New System.Drawing.Size(367, 266)
        Me.lvPaymentRouting.SmallImageList = Me.ImageList1
        Me.lvPaymentRouting.TabIndex = 0
        Me.lvPaymentRouting.UseCompatibleStateImageBehavior = False
        Me.lvPaymentRouting.View = System.Windows.Forms.View.Details
        '
        'tpPaymentTerms
        '
        Me.tpPaymentTerms.BackColor = System.Drawing.SystemColors.Control
        Me.tpPaymentTerms.Controls.Add(Me.TextBox13)
        Me.tpPaymentTerms.Controls.Add(Me.PelviriaHelpButton8)
        Me.tpPaymentTerms.Controls.Add(Me.PictureBox9)
        Me.tpPaymentTerms.Controls.Add(Me.Label32)
        Me.tpPaymentTerms.Controls.Add(Me.dgvPaymentTerms)
        Me.tpPaymentTerms.Location = New System.Drawing.Point(4, 22)
        Me.tpPaymentTerms.Name = "tpPaymentTerms"
        Me.tpPaymentTerms.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPaymentTerms.Size = New System.Drawing.Size(473, 433)
        Me.tpPaymentTerms.TabIndex = 3
        Me.tpPaymentTerms.Text = "Payment Terms"
        '
        'TextBox13
        '
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox13.Location = New System.Drawing.Point(99, 26)
        Me.TextBox13.Multiline = True
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.ReadOnly = True
        Me.TextBox13.Size = New System.Drawing.Size(368, 68)
        Me.TextBox13.TabIndex = 52
        Me.TextBox13.Text = "In Pelviria you can create payment terms for customers and suppliers that exactly s" &
    "uit your needs." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use " &
    "the table below to create and edit payment terms. "
        '
        'PelviriaHelpButton8
        '
        Me.PelviriaHelpButton8.HelpTopicUrl = "http://www.pelviria.example/Help/options_finance_payment_terms"
        Me.PelviriaHelpButton8.Image = CType(resources.GetObject("PelviriaHelpButton8.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton8.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton8.Name = "PelviriaHelpButton8"
        Me.PelviriaHelpButton8.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton8.TabIndex = 11
        Me.PelviriaHelpButton8.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(11, 9)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox9.TabIndex = 10
        Me.PictureBox9.TabStop = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(96, 9)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(93, 13)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "Payment Terms"
        '
        'dgvPaymentTerms
        '
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.LemonChiffon
        Me.dgvPaymentTerms.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle26
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPaymentTerms.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle27
        Me.dgvPaymentTerms.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPaymentTerms.DefaultCellStyle = DataGridViewCellStyle29
        Me.dgvPaymentTerms.Location = New System.Drawing.Point(11, 100)
        Me.dgvPaymentTerms.MultiSelect = False
        Me.dgvPaymentTerms.Name = "dgvPaymentTerms"
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPaymentTerms.RowHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.dgvPaymentTerms.Size = New System.Drawing.Size(451, 322)
        Me.dgvPaymentTerms.TabIndex = 7
        '
        'tpFinanceRegionalSettings
        '
        Me.tpFinanceRegionalSettings.BackColor = System.Drawing.SystemColors.Control
        Me.tpFinanceRegionalSettings.Controls.Add(Me.TextBox14)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.PelviriaHelpButton10)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.gbFinanceRegionReceiptCode)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.txtFinanceRegionTaxName)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label107)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.txtFinanceRegionCurrencySymbol)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label105)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.txtFinanceRegionISO4217Code)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label104)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label103)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.ddlFinanceRegionalCountries)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label102)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.PictureBox28)
        Me.tpFinanceRegionalSettings.Location = New System.Drawing.Point(4, 22)
        Me.tpFinanceRegionalSettings.Name = "tpFinanceRegionalSettings"
        Me.tpFinanceRegionalSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFinanceRegionalSettings.Size = New System.Drawing.Size(473, 433)
        Me.tpFinanceRegionalSettings.TabIndex = 4
        Me.tpFinanceRegionalSettings.Text = "Regional Settings"
        '
        'TextBox14
        '
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox14.Location = New System.Drawing.Point(94, 27)
        Me.TextBox14.Multiline = True
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.ReadOnly = True
        Me.TextBox14.Size = New System.Drawing.Size(373, 116)
        Me.TextBox14.TabIndex = 53
        Me.TextBox14.Text = resources.GetString("TextBox14.Text")
        '
        'PelviriaHelpButton10
        '
        Me.PelviriaHelpButton10.HelpTopicUrl = "https://www.pelviria.example/Help/options_finance_regional_settings"
        Me.PelviriaHelpButton10.Image = CType(resources.GetObject("PelviriaHelpButton10.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton10.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton10.Name = "PelviriaHelpButton10"
        Me.PelviriaHelpButton10.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton10.TabIndex = 38
        Me.PelviriaHelpButton10.TabStop = False
        '
        'gbFinanceRegionReceiptCode
        '
        Me.gbFinanceRegionReceiptCode.Controls.Add(Me.TextBox15)
        Me.gbFinanceRegionReceiptCode.Controls.Add(Me.Label108)
        Me.gbFinanceRegionReceiptCode.Controls.Add(Me.lblFinanceRegionReceiptSymbolPreview)
        Me.gbFinanceRegionReceiptCode.Controls.Add(Me.txtFinanceRegionReceiptPrinterCode)
        Me.gbFinanceRegionReceiptCode.Enabled = False
        Me.gbFinanceRegionReceiptCode.Location = New System.Drawing.Point(78, 276)
        Me.gbFinanceRegionReceiptCode.Name = "gbFinanceRegionReceiptCode"
        Me.gbFinanceRegionReceiptCode.Size = New System.Drawing.Size(377, 146)
        Me.gbFinanceRegionReceiptCode.TabIndex = 4
        Me.gbFinanceRegionReceiptCode.TabStop = False
        '
        'TextBox15
        '
        Me.TextBox15.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox15.Location = New System.Drawing.Point(6, 43)
        Me.TextBox15.Multiline = True
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.ReadOnly = True
        Me.TextBox15.Size = New System.Drawing.Size(365, 97)
        Me.TextBox15.TabIndex = 54
        Me.TextBox15.Text = resources.GetString("TextBox15.Text")
        '
        'lblFinanceRegionReceiptSymbolPreview
        '
        Me.lblFinanceRegionReceiptSymbolPreview.AutoSize = True
        Me.lblFinanceRegionReceiptSymbolPreview.Location = New System.Drawing.Point(318, 20)
        Me.lblFinanceRegionReceiptSymbolPreview.Name = "lblFinanceRegionReceiptSymbolPreview"
        Me.lblFinanceRegionReceiptSymbolPreview.Size = New System.Drawing.Size(16, 13)
        Me.lblFinanceRegionReceiptSymbolPreview.TabIndex = 41
        Me.lblFinanceRegionReceiptSymbolPreview.Text = "..."
        '
        'Label103
        '
        Me.Label103.Location = New System.Drawing.Point(11, 142)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(77, 32)
        Me.Label103.TabIndex = 37
        Me.Label103.Text = "Country"
        Me.Label103.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ddlFinanceRegionalCountries
        '
        Me.ddlFinanceRegionalCountries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFinanceRegionalCountries.FormattingEnabled = True
        Me.ddlFinanceRegionalCountries.Location = New System.Drawing.Point(94, 149)
        Me.ddlFinanceRegionalCountries.Name = "ddlFinanceRegionalCountries"
        Me.ddlFinanceRegionalCountries.Size = New System.Drawing.Size(296, 21)
        Me.ddlFinanceRegionalCountries.TabIndex = 0
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label102.Location = New System.Drawing.Point(91, 11)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(107, 13)
        Me.Label102.TabIndex = 34
        Me.Label102.Text = "Regional Settings"
        '
        'PictureBox28
        '
        Me.PictureBox28.Image = CType(resources.GetObject("PictureBox28.Image"), System.Drawing.Image)
        Me.PictureBox28.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox28.Name = "PictureBox28"
        Me.PictureBox28.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox28.TabIndex = 33
        Me.PictureBox28.TabStop = False
        '
        'tpPaymentSense
        '
        Me.tpPaymentSense.BackColor = System.Drawing.SystemColors.Control
        Me.tpPaymentSense.Controls.Add(Me.Label2)
        Me.tpPaymentSense.Controls.Add(Me.PelviriaHelpButton9)
        Me.tpPaymentSense.Controls.Add(Me.pnFinancePaymentSenseControls)
        Me.tpPaymentSense.Controls.Add(Me.cbFinanceEnablePaymentSense)
        Me.tpPaymentSense.Controls.Add(Me.Label75)
        Me.tpPaymentSense.Controls.Add(Me.Label76)
        Me.tpPaymentSense.Controls.Add(Me.PictureBox25)
        Me.tpPaymentSense.Location = New System.Drawing.Point(4, 22)
        Me.tpPaymentSense.Name = "tpPaymentSense"
        Me.tpPaymentSense.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPaymentSense.Size = New System.Drawing.Size(473, 433)
        Me.tpPaymentSense.TabIndex = 5
        Me.tpPaymentSense.Text = "Payment Sense"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(153, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(303, 45)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'PelviriaHelpButton9
        '
        Me.PelviriaHelpButton9.HelpTopicUrl = "https://www.pelviria.example/Help/paymentsense_getting_started#configuring-pelviria"
        Me.PelviriaHelpButton9.Image = CType(resources.GetObject("PelviriaHelpButton9.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton9.Location = New System.Drawing.Point(451, 3)
        Me.PelviriaHelpButton9.Name = "PelviriaHelpButton9"
        Me.PelviriaHelpButton9.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton9.TabIndex = 39
        Me.PelviriaHelpButton9.TabStop = False
        '
        'pnFinancePaymentSenseControls
        '
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.btnPaymentSenseRefresh)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.ddlPaymentSenseTerminalId)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.lblPaymentSenseTerminalId)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.txtFinancePaymentSenseAPIKey)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.txtFinancePaymentSenseHostAddress)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.Label77)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.Label78)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.ddlFinancePaymentSenseAccount)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.Label81)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.Label80)
        Me.pnFinancePaymentSenseControls.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnFinancePaymentSenseControls.Location = New System.Drawing.Point(3, 216)
        Me.pnFinancePaymentSenseControls.Name = "pnFinancePaymentSenseControls"
        Me.pnFinancePaymentSenseControls.Size = New System.Drawing.Size(467, 214)
        Me.pnFinancePaymentSenseControls.TabIndex = 35
        '
        'cbFinanceEnablePaymentSense
        '
        Me.cbFinanceEnablePaymentSense.AutoSize = True
        Me.cbFinanceEnablePaymentSense.ForeColor = System.Drawing.Color.Blue
        Me.cbFinanceEnablePaymentSense.Location = New System.Drawing.Point(11, 193)
        Me.cbFinanceEnablePaymentSense.Name = "cbFinanceEnablePaymentSense"
        Me.cbFinanceEnablePaymentSense.Size = New System.Drawing.Size(217, 17)
        Me.cbFinanceEnablePaymentSense.TabIndex = 34
        Me.cbFinanceEnablePaymentSense.Text = "Enable Payment Sense on this computer"
        Me.cbFinanceEnablePaymentSense.UseVisualStyleBackColor = True
        '
        'Label75
        '
        Me.Label75.Location = New System.Drawing.Point(11, 88)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(448, 80)
        Me.Label75.TabIndex = 38
        Me.Label75.Text = resources.GetString("Label75.Text")
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(153, 10)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(94, 13)
        Me.Label76.TabIndex = 37
        Me.Label76.Text = "Payment Sense"
        '
        'PictureBox25
        '
        Me.PictureBox25.Image = CType(resources.GetObject("PictureBox25.Image"), System.Drawing.Image)
        Me.PictureBox25.Location = New System.Drawing.Point(11, 10)
        Me.PictureBox25.Name = "PictureBox25"
        Me.PictureBox25.Size = New System.Drawing.Size(136, 64)
        Me.PictureBox25.TabIndex = 36
        Me.PictureBox25.TabStop = False
        '
        'tpQuotesInvoices
        '
        Me.tpQuotesInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.tpQuotesInvoices.Controls.Add(Me.tcOrdersAndQuotes)
        Me.tpQuotesInvoices.Location = New System.Drawing.Point(124, 4)
        Me.tpQuotesInvoices.Name = "tpQuotesInvoices"
        Me.tpQuotesInvoices.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQuotesInvoices.Size = New System.Drawing.Size(487, 465)
        Me.tpQuotesInvoices.TabIndex = 2
        Me.tpQuotesInvoices.Text = "Orders & Quotes"
        '
        'tcOrdersAndQuotes
        '
        Me.tcOrdersAndQuotes.Controls.Add(Me.tpOrderStatuses)
        Me.tcOrdersAndQuotes.Controls.Add(Me.tpOrderTypes)
        Me.tcOrdersAndQuotes.Controls.Add(Me.tpOrdersQuotesAdvanced)
        Me.tcOrdersAndQuotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcOrdersAndQuotes.Location = New System.Drawing.Point(3, 3)
        Me.tcOrdersAndQuotes.Name = "tcOrdersAndQuotes"
        Me.tcOrdersAndQuotes.SelectedIndex = 0
        Me.tcOrdersAndQuotes.Size = New System.Drawing.Size(481, 459)
        Me.tcOrdersAndQuotes.TabIndex = 26
        '
        'tpOrderStatuses
        '
        Me.tpOrderStatuses.BackColor = System.Drawing.SystemColors.Control
        Me.tpOrderStatuses.Controls.Add(Me.TextBox16)
        Me.tpOrderStatuses.Controls.Add(Me.PelviriaHelpButton4)
        Me.tpOrderStatuses.Controls.Add(Me.Label95)
        Me.tpOrderStatuses.Controls.Add(Me.Label90)
        Me.tpOrderStatuses.Controls.Add(Me.PictureBox30)
        Me.tpOrderStatuses.Controls.Add(Me.ddlDefaultOrderStatus)
        Me.tpOrderStatuses.Controls.Add(Me.dgvOrderStatuses)
        Me.tpOrderStatuses.Location = New System.Drawing.Point(4, 22)
        Me.tpOrderStatuses.Name = "tpOrderStatuses"
        Me.tpOrderStatuses.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOrderStatuses.Size = New System.Drawing.Size(473, 433)
        Me.tpOrderStatuses.TabIndex = 3
        Me.tpOrderStatuses.Text = "Order Statuses"
        '
        'TextBox16
        '
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox16.Location = New System.Drawing.Point(94, 27)
        Me.TextBox16.Multiline = True
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.ReadOnly = True
        Me.TextBox16.Size = New System.Drawing.Size(373, 100)
        Me.TextBox16.TabIndex = 54
        Me.TextBox16.Text = resources.GetString("TextBox16.Text")
        '
        'PelviriaHelpButton4
        '
        Me.PelviriaHelpButton4.HelpTopicUrl = "http://www.pelviria.example/Help/options_orders_and_quotes_order_statuses"
        Me.PelviriaHelpButton4.Image = CType(resources.GetObject("PelviriaHelpButton4.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton4.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton4.Name = "PelviriaHelpButton4"
        Me.PelviriaHelpButton4.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton4.TabIndex = 6
        Me.PelviriaHelpButton4.TabStop = False
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(138, 409)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(103, 13)
        Me.Label95.TabIndex = 5
        Me.Label95.Text = "Default Order Status"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(91, 11)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(91, 13)
        Me.Label90.TabIndex = 1
        Me.Label90.Text = "Order Statuses"
        '
        'PictureBox30
        '
        Me.PictureBox30.Image = CType(resources.GetObject("PictureBox30.Image"), System.Drawing.Image)
        Me.PictureBox30.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox30.Name = "PictureBox30"
        Me.PictureBox30.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox30.TabIndex = 0
        Me.PictureBox30.TabStop = False
        '
        'ddlDefaultOrderStatus
        '
        Me.ddlDefaultOrderStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDefaultOrderStatus.FormattingEnabled = True
        Me.ddlDefaultOrderStatus.Location = New System.Drawing.Point(247, 406)
        Me.ddlDefaultOrderStatus.Name = "ddlDefaultOrderStatus"
        Me.ddlDefaultOrderStatus.Size = New System.Drawing.Size(220, 21)
        Me.ddlDefaultOrderStatus.TabIndex = 4
        Me.ddlDefaultOrderStatus.Tag = "SelectCustomOrderStatus.OrderStatusTypeId"
        '
        'dgvOrderStatuses
        '
        Me.dgvOrderStatuses.AllowUserToResizeRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvOrderStatuses.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvOrderStatuses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrderStatuses.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvOrderStatuses.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrderStatuses.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.StatusIdDataGridViewTextBoxColumn, Me.OrderStatusDataGridViewTextBoxColumn, Me.ddlOrderStatusTypes, Me.dgvOrderStatusSystem, Me.dgvOrderStatusDefaultType})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderStatuses.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgvOrderStatuses.Location = New System.Drawing.Point(4, 133)
        Me.dgvOrderStatuses.MultiSelect = False
        Me.dgvOrderStatuses.Name = "dgvOrderStatuses"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrderStatuses.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvOrderStatuses.Size = New System.Drawing.Size(464, 267)
        Me.dgvOrderStatuses.TabIndex = 3
        '
        'StatusIdDataGridViewTextBoxColumn
        '
        Me.StatusIdDataGridViewTextBoxColumn.HeaderText = "StatusId"
        Me.StatusIdDataGridViewTextBoxColumn.Name = "StatusIdDataGridViewTextBoxColumn"
        Me.StatusIdDataGridViewTextBoxColumn.ReadOnly = True
        Me.StatusIdDataGridViewTextBoxColumn.Visible = False
        '
        'OrderStatusDataGridViewTextBoxColumn
        '
        Me.OrderStatusDataGridViewTextBoxColumn.HeaderText = "Status"
        Me.OrderStatusDataGridViewTextBoxColumn.Name = "OrderStatusDataGridViewTextBoxColumn"
        Me.OrderStatusDataGridViewTextBoxColumn.Width = 300
        '
        'ddlOrderStatusTypes
        '
        Me.ddlOrderStatusTypes.HeaderText = "Status Type"
        Me.ddlOrderStatusTypes.Name = "ddlOrderStatusTypes"
        Me.ddlOrderStatusTypes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'dgvOrderStatusSystem
        '
        Me.dgvOrderStatusSystem.HeaderText = "System"
        Me.dgvOrderStatusSystem.Name = "dgvOrderStatusSystem"
        Me.dgvOrderStatusSystem.ReadOnly = True
        Me.dgvOrderStatusSystem.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrderStatusSystem.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dgvOrderStatusSystem.Visible = False
        '
        'dgvOrderStatusDefaultType
        '
        Me.dgvOrderStatusDefaultType.HeaderText = "DefaultType"
        Me.dgvOrderStatusDefaultType.Name = "dgvOrderStatusDefaultType"
        Me.dgvOrderStatusDefaultType.ReadOnly = True
        Me.dgvOrderStatusDefaultType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrderStatusDefaultType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dgvOrderStatusDefaultType.Visible = False
        '
        'tpOrderTypes
        '
        Me.tpOrderTypes.BackColor = System.Drawing.SystemColors.Control
        Me.tpOrderTypes.Controls.Add(Me.TextBox17)
        Me.tpOrderTypes.Controls.Add(Me.PelviriaHelpButton5)
        Me.tpOrderTypes.Controls.Add(Me.PictureBox10)
        Me.tpOrderTypes.Controls.Add(Me.Label34)
        Me.tpOrderTypes.Controls.Add(Me.dgvOrderTypes)
        Me.tpOrderTypes.Location = New System.Drawing.Point(4, 22)
        Me.tpOrderTypes.Name = "tpOrderTypes"
        Me.tpOrderTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOrderTypes.Size = New System.Drawing.Size(473, 433)
        Me.tpOrderTypes.TabIndex = 1
        Me.tpOrderTypes.Text = "Order Types"
        '
        'TextBox17
        '
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox17.Location = New System.Drawing.Point(94, 27)
        Me.TextBox17.Multiline = True
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.ReadOnly = True
        Me.TextBox17.Size = New System.Drawing.Size(373, 56)
        Me.TextBox17.TabIndex = 55
        Me.TextBox17.Text = "You can assign a type to each order that you raise in Pelviria. Order types are use" &
    "ful to help you track what type of things you are selling." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use the table below" &
    " to create and edit order types. "
        '
        'PelviriaHelpButton5
        '
        Me.PelviriaHelpButton5.HelpTopicUrl = "http://www.pelviria.example/Help/options_orders_and_quotes_order_types_options"
        Me.PelviriaHelpButton5.Image = CType(resources.GetObject("PelviriaHelpButton5.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton5.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton5.Name = "PelviriaHelpButton5"
        Me.PelviriaHelpButton5.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton5.TabIndex = 12
        Me.PelviriaHelpButton5.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox10.TabIndex = 11
        Me.PictureBox10.TabStop = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(91, 11)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(76, 13)
        Me.Label34.TabIndex = 9
        Me.Label34.Text = "Order Types"
        '
        'dgvOrderTypes
        '
        Me.dgvOrderTypes.AllowUserToResizeRows = False
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.dgvOrderTypes.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvOrderTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrderTypes.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgvOrderTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrderTypes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OrderTypeIdDataGridViewTextBoxColumn, Me.DescriptionDataGridViewTextBoxColumn2})
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOrderTypes.DefaultCellStyle = DataGridViewCellStyle16
        Me.dgvOrderTypes.Location = New System.Drawing.Point(3, 89)
        Me.dgvOrderTypes.Name = "dgvOrderTypes"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrderTypes.RowHeadersDefaultCellStyle = DataGridViewCellStyle28
        Me.dgvOrderTypes.Size = New System.Drawing.Size(464, 337)
        Me.dgvOrderTypes.TabIndex = 8
        '
        'OrderTypeIdDataGridViewTextBoxColumn
        '
        Me.OrderTypeIdDataGridViewTextBoxColumn.HeaderText = "OrderTypeId"

    End Sub

End Class
