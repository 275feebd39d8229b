Namespace Tools
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VatOptions
    Inherits Pelviria.Classes.DpiAwareForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VatOptions))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnHeadersTest = New System.Windows.Forms.Button()
        Me.txtVatRegNo = New System.Windows.Forms.TextBox()
        Me.lblVatRegNo = New System.Windows.Forms.Label()
        Me.HmrcAuthButton = New System.Windows.Forms.Button()
        Me.HmrcButtonImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ddlVatScheme = New System.Windows.Forms.ComboBox()
        Me.lblVatScheme = New System.Windows.Forms.Label()
        Me.ddlTaxMode = New System.Windows.Forms.ComboBox()
        Me.lblDefaultTaxMode = New System.Windows.Forms.Label()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.lblVATRegWarning = New System.Windows.Forms.Label()
        Me.cbxDefaultVATRate = New System.Windows.Forms.ComboBox()
        Me.cbVATRegistered = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.VatCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Rate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsDefaultTaxCode = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 504)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(652, 43)
        Me.Panel1.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(453, 7)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 27)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(547, 7)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 27)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnHeadersTest)
        Me.Panel2.Controls.Add(Me.txtVatRegNo)
        Me.Panel2.Controls.Add(Me.lblVatRegNo)
        Me.Panel2.Controls.Add(Me.HmrcAuthButton)
        Me.Panel2.Controls.Add(Me.ddlVatScheme)
        Me.Panel2.Controls.Add(Me.lblVatScheme)
        Me.Panel2.Controls.Add(Me.ddlTaxMode)
        Me.Panel2.Controls.Add(Me.lblDefaultTaxMode)
        Me.Panel2.Controls.Add(Me.PelviriaHelpButton1)
        Me.Panel2.Controls.Add(Me.lblVATRegWarning)
        Me.Panel2.Controls.Add(Me.cbxDefaultVATRate)
        Me.Panel2.Controls.Add(Me.cbVATRegistered)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(652, 504)
        Me.Panel2.TabIndex = 2
        '
        'btnHeadersTest
        '
        Me.btnHeadersTest.BackColor = System.Drawing.Color.Yellow
        Me.btnHeadersTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHeadersTest.Image = CType(resources.GetObject("btnHeadersTest.Image"), System.Drawing.Image)
        Me.btnHeadersTest.Location = New System.Drawing.Point(586, 442)
        Me.btnHeadersTest.Margin = New System.Windows.Forms.Padding(0)
        Me.btnHeadersTest.Name = "btnHeadersTest"
        Me.btnHeadersTest.Size = New System.Drawing.Size(48, 37)
        Me.btnHeadersTest.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.btnHeadersTest, "Click to test HMRC Headers..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Only visible when debugger attached.")
        Me.btnHeadersTest.UseVisualStyleBackColor = False
        Me.btnHeadersTest.Visible = False
        '
        'txtVatRegNo
        '
        Me.txtVatRegNo.Location = New System.Drawing.Point(127, 381)
        Me.txtVatRegNo.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtVatRegNo.Name = "txtVatRegNo"
        Me.txtVatRegNo.Size = New System.Drawing.Size(153, 23)
        Me.txtVatRegNo.TabIndex = 11
        Me.txtVatRegNo.Text = "VAT Registration Number"
        '
        'lblVatRegNo
        '
        Me.lblVatRegNo.Location = New System.Drawing.Point(10, 384)
        Me.lblVatRegNo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVatRegNo.Name = "lblVatRegNo"
        Me.lblVatRegNo.Size = New System.Drawing.Size(105, 21)
        Me.lblVatRegNo.TabIndex = 10
        Me.lblVatRegNo.Text = "{0} Reg. No."
        Me.lblVatRegNo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'HmrcAuthButton
        '
        Me.HmrcAuthButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HmrcAuthButton.ImageIndex = 0
        Me.HmrcAuthButton.ImageList = Me.HmrcButtonImages
        Me.HmrcAuthButton.Location = New System.Drawing.Point(167, 442)
        Me.HmrcAuthButton.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.HmrcAuthButton.Name = "HmrcAuthButton"
        Me.HmrcAuthButton.Size = New System.Drawing.Size(348, 37)
        Me.HmrcAuthButton.TabIndex = 9
        Me.HmrcAuthButton.Text = "Authorise for HMRC Making Tax Digital..."
        Me.ToolTip1.SetToolTip(Me.HmrcAuthButton, "Click to go to the HMRC website, and authorise Pelviria Pro to access your VAT info" & _
        "rmation for MTD...")
        Me.HmrcAuthButton.UseVisualStyleBackColor = True
        '
        'HmrcButtonImages
        '
        Me.HmrcButtonImages.ImageStream = CType(resources.GetObject("HmrcButtonImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.HmrcButtonImages.TransparentColor = System.Drawing.Color.Transparent
        Me.HmrcButtonImages.Images.SetKeyName(0, "delete_padded_left.png")
        Me.HmrcButtonImages.Images.SetKeyName(1, "check_padded_left.png")
        '
        'ddlVatScheme
        '
        Me.ddlVatScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlVatScheme.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ddlVatScheme.FormattingEnabled = True
        Me.ddlVatScheme.Location = New System.Drawing.Point(474, 381)
        Me.ddlVatScheme.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ddlVatScheme.Name = "ddlVatScheme"
        Me.ddlVatScheme.Size = New System.Drawing.Size(160, 23)
        Me.ddlVatScheme.TabIndex = 8
        '
        'lblVatScheme
        '
        Me.lblVatScheme.Location = New System.Drawing.Point(300, 384)
        Me.lblVatScheme.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVatScheme.Name = "lblVatScheme"
        Me.lblVatScheme.Size = New System.Drawing.Size(167, 15)
        Me.lblVatScheme.TabIndex = 7
        Me.lblVatScheme.Text = "{0} Scheme"
        Me.lblVatScheme.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ddlTaxMode
        '
        Me.ddlTaxMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlTaxMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ddlTaxMode.FormattingEnabled = True
        Me.ddlTaxMode.Location = New System.Drawing.Point(474, 337)
        Me.ddlTaxMode.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ddlTaxMode.Name = "ddlTaxMode"
        Me.ddlTaxMode.Size = New System.Drawing.Size(160, 23)
        Me.ddlTaxMode.TabIndex = 6
        '
        'lblDefaultTaxMode
        '
        Me.lblDefaultTaxMode.Location = New System.Drawing.Point(288, 340)
        Me.lblDefaultTaxMode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDefaultTaxMode.Name = "lblDefaultTaxMode"
        Me.lblDefaultTaxMode.Size = New System.Drawing.Size(178, 15)
        Me.lblDefaultTaxMode.TabIndex = 5
        Me.lblDefaultTaxMode.Text = "Default {0} Calculation Mode"
        Me.lblDefaultTaxMode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://www.producthelp.example/Help/options_vat_settings"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(623, 8)
        Me.PelviriaHelpButton1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(19, 18)
        Me.PelviriaHelpButton1.TabIndex = 4
        Me.PelviriaHelpButton1.TabStop = False
        '
        'lblVATRegWarning
        '
        Me.lblVATRegWarning.AutoSize = True
        Me.lblVATRegWarning.ForeColor = System.Drawing.Color.Red
        Me.lblVATRegWarning.Location = New System.Drawing.Point(218, 15)
        Me.lblVATRegWarning.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVATRegWarning.Name = "lblVATRegWarning"
        Me.lblVATRegWarning.Size = New System.Drawing.Size(262, 15)
        Me.lblVATRegWarning.TabIndex = 2
        Me.lblVATRegWarning.Text = "(You have not set your {0} registration status yet)"
        Me.lblVATRegWarning.Visible = False
        '
        'cbxDefaultVATRate
        '
        Me.cbxDefaultVATRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDefaultVATRate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxDefaultVATRate.FormattingEnabled = True
        Me.cbxDefaultVATRate.Location = New System.Drawing.Point(127, 337)
        Me.cbxDefaultVATRate.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbxDefaultVATRate.Name = "cbxDefaultVATRate"
        Me.cbxDefaultVATRate.Size = New System.Drawing.Size(153, 23)
        Me.cbxDefaultVATRate.TabIndex = 3
        '
        'cbVATRegistered
        '
        Me.cbVATRegistered.AutoSize = True
        Me.cbVATRegistered.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbVATRegistered.Location = New System.Drawing.Point(14, 14)
        Me.cbVATRegistered.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cbVATRegistered.Name = "cbVATRegistered"
        Me.cbVATRegistered.Size = New System.Drawing.Size(185, 20)
        Me.cbVATRegistered.TabIndex = 1
        Me.cbVATRegistered.Text = "My company is {0} registered"
        Me.cbVATRegistered.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 340)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Default {0} Rate"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DataGridView1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 52)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(637, 272)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "{0} Codes"
        '
        'DataGridView1
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.VatCode, Me.Rate, Me.Description, Me.TaxId, Me.IsDefaultTaxCode})
        Me.DataGridView1.Location = New System.Drawing.Point(8, 23)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(620, 239)
        Me.DataGridView1.TabIndex = 2
        '
        'VatCode
        '
        Me.VatCode.DataPropertyName = "VatCode"
        Me.VatCode.HeaderText = "{0} Code"
        Me.VatCode.MaxInputLength = 3
        Me.VatCode.Name = "VatCode"
        '
        'Rate
        '
        Me.Rate.DataPropertyName = "Rate"
        Me.Rate.HeaderText = "Rate"
        Me.Rate.MaxInputLength = 5
        Me.Rate.Name = "Rate"
        '
        'Description
        '
        Me.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Description.DataPropertyName = "TaxDescription"
        Me.Description.HeaderText = "Description"
        Me.Description.MaxInputLength = 20
        Me.Description.Name = "Description"
        '
        'TaxId
        '
        Me.TaxId.DataPropertyName = "TaxId"
        Me.TaxId.HeaderText = "TaxId"
        Me.TaxId.Name = "TaxId"
        Me.TaxId.ReadOnly = True
        Me.TaxId.Visible = False
        '
        'IsDefaultTaxCode
        '
        Me.IsDefaultTaxCode.DataPropertyName = "IsDefaultTaxCode"
        Me.IsDefaultTaxCode.FalseValue = "0"
        Me.IsDefaultTaxCode.HeaderText = "IsDefaultTaxCode"
        Me.IsDefaultTaxCode.IndeterminateValue = "0"
        Me.IsDefaultTaxCode.Name = "IsDefaultTaxCode"
        Me.IsDefaultTaxCode.TrueValue = "1"
        Me.IsDefaultTaxCode.Visible = False
        '
        'VatOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 547)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VatOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "{0} Settings"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents cbVATRegistered As System.Windows.Forms.CheckBox
    Friend WithEvents cbxDefaultVATRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblVATRegWarning As System.Windows.Forms.Label
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
    Friend WithEvents VatCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Rate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TaxId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsDefaultTaxCode As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ddlTaxMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultTaxMode As System.Windows.Forms.Label
    Friend WithEvents HmrcAuthButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ddlVatScheme As System.Windows.Forms.ComboBox
    Friend WithEvents lblVatScheme As System.Windows.Forms.Label
    Friend WithEvents HmrcButtonImages As System.Windows.Forms.ImageList
    Friend WithEvents txtVatRegNo As System.Windows.Forms.TextBox
    Friend WithEvents lblVatRegNo As System.Windows.Forms.Label
    Friend WithEvents btnHeadersTest As System.Windows.Forms.Button
End Class
End Namespace
