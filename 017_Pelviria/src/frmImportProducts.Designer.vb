Partial Class frmImportProducts
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportProducts))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.cbSelectAll = New System.Windows.Forms.CheckBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblPreviewProgress = New System.Windows.Forms.Label()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.pnBrowseForFile = New System.Windows.Forms.Panel()
        Me.ddlImportSettings = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.pnMapColumns = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgvMapColumns = New System.Windows.Forms.DataGridView()
        Me.Id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ImportedColumnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DestinationColumnName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.pnCentreContainer = New System.Windows.Forms.Panel()
        Me.pnPreviewing = New System.Windows.Forms.Panel()
        Me.dgvPreviewProducts = New System.Windows.Forms.DataGridView()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ddlCondition = New System.Windows.Forms.ComboBox()
        Me.txtDefaultTradeMargin = New System.Windows.Forms.TextBox()
        Me.cbDefaultTradeMargin = New System.Windows.Forms.CheckBox()
        Me.txtDefaultRetailMargin = New System.Windows.Forms.TextBox()
        Me.cbDefaultRetailMargin = New System.Windows.Forms.CheckBox()
        Me.cbDefaultCostPrice = New System.Windows.Forms.CheckBox()
        Me.cbAllowZeroPrice = New System.Windows.Forms.CheckBox()
        Me.txtCostPrice = New System.Windows.Forms.TextBox()
        Me.cbAutoImportLocation = New System.Windows.Forms.CheckBox()
        Me.ddlLocation = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cbAutoImportManufacturer = New System.Windows.Forms.CheckBox()
        Me.cbAutoImportSubCategory = New System.Windows.Forms.CheckBox()
        Me.cbAutoImportCategory = New System.Windows.Forms.CheckBox()
        Me.cbAutoImportSupplier = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ddlTax = New System.Windows.Forms.ComboBox()
        Me.ddlManufacturer = New System.Windows.Forms.ComboBox()
        Me.ddlSubcategory = New System.Windows.Forms.ComboBox()
        Me.ddlCategory = New System.Windows.Forms.ComboBox()
        Me.ddlSupplier = New System.Windows.Forms.ComboBox()
        Me.cbOnlyImportOnSKUMatch = New System.Windows.Forms.CheckBox()
        Me.cbOverwriteStock = New System.Windows.Forms.CheckBox()
        Me.cbRemoveRowsWithNoSupplierSKU = New System.Windows.Forms.CheckBox()
        Me.cbRemoveRowsWithNoMfrSKU = New System.Windows.Forms.CheckBox()
        Me.cbRemoveRowsWithNoCostPrice = New System.Windows.Forms.CheckBox()
        Me.cbRemoveQuotes = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.pnDone = New System.Windows.Forms.Panel()
        Me.tlpFail = New System.Windows.Forms.TableLayoutPanel()
        Me.pnDoneFailed = New System.Windows.Forms.Panel()
        Me.txtDoneFailed = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.tlpSuccess = New System.Windows.Forms.TableLayoutPanel()
        Me.pnDoneOk = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Import = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Action = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ImportStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExistingProductSKU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CostPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StockLevel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Category = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Subcategory = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OurSKU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EAN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Manufacturer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ManufacturerSKU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Supplier = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SupplierSKU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetailMargin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TradeMargin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Notes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ImportedProductId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CostPriceSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CategorySource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SubcategorySource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OurSKUSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EANSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ManufacturerSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ManufacturerSKUSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SupplierSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SupplierSKUSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetailMarginSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TradeMarginSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TaxCodeSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StockLevelSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NotesSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Discontinued = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DiscontinuedSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MinStockLevel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MinStockLevelSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReorderAmount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReorderAmountSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReorderWhenLow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReorderWhenLowSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Published = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PublishedSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Allocatable = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AllocatableSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Location = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LocationSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Weight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WeightSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LoyaltyPoints = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LoyaltyPointsSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DiscontinueWhenOut = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DiscontinueWhenOutSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetailPriceIncVATSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TradePriceIncVATSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetailPriceExVATSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TradePriceExVATSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TradePriceExVAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TradePriceIncVAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetailPriceExVAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetailPriceIncVAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Condition = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ConditionSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ConditionNotes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ConditionNotesSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tags = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TagsSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnBrowseForFile.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnMapColumns.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMapColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnCentreContainer.SuspendLayout()
        Me.pnPreviewing.SuspendLayout()
        CType(Me.dgvPreviewProducts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnDone.SuspendLayout()
        Me.tlpFail.SuspendLayout()
        Me.pnDoneFailed.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpSuccess.SuspendLayout()
        Me.pnDoneOk.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PelviriaHelpButton1)
        Me.Panel2.Controls.Add(Me.cbSelectAll)
        Me.Panel2.Controls.Add(Me.btnDelete)
        Me.Panel2.Controls.Add(Me.btnSave)
        Me.Panel2.Controls.Add(Me.lblPreviewProgress)
        Me.Panel2.Controls.Add(Me.btnPreview)
        Me.Panel2.Controls.Add(Me.btnBack)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnNext)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 423)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(687, 35)
        Me.Panel2.TabIndex = 9
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://help.example/Help/products_importer"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(7, 10)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 11
        Me.PelviriaHelpButton1.TabStop = False
        '
        'cbSelectAll
        '
        Me.cbSelectAll.AutoSize = True
        Me.cbSelectAll.Checked = True
        Me.cbSelectAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbSelectAll.Location = New System.Drawing.Point(228, 10)
        Me.cbSelectAll.Name = "cbSelectAll"
        Me.cbSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.cbSelectAll.TabIndex = 10
        Me.cbSelectAll.Text = "Select All"
        Me.cbSelectAll.UseVisualStyleBackColor = True
        Me.cbSelectAll.Visible = False
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.SystemColors.Control
        Me.btnDelete.Enabled = False
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(299, 6)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(24, 24)
        Me.btnDelete.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnDelete, "Delete the currently loaded product" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "import settings.")
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Enabled = False
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(329, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(24, 24)
        Me.btnSave.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save product import settings so that" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you can use them again at a later date.")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblPreviewProgress
        '
        Me.lblPreviewProgress.AutoSize = True
        Me.lblPreviewProgress.Location = New System.Drawing.Point(29, 11)
        Me.lblPreviewProgress.Name = "lblPreviewProgress"
        Me.lblPreviewProgress.Size = New System.Drawing.Size(0, 13)
        Me.lblPreviewProgress.TabIndex = 8
        Me.lblPreviewProgress.Visible = False
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreview.BackColor = System.Drawing.SystemColors.Control
        Me.btnPreview.Enabled = False
        Me.btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPreview.Location = New System.Drawing.Point(362, 6)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(75, 24)
        Me.btnPreview.TabIndex = 7
        Me.btnPreview.Text = "&Preview"
        Me.btnPreview.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Enabled = False
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBack.Location = New System.Drawing.Point(443, 6)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 24)
        Me.btnBack.TabIndex = 7
        Me.btnBack.Text = "<< &Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(605, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Enabled = False
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(524, 6)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 24)
        Me.btnNext.TabIndex = 6
        Me.btnNext.Text = "&Next >>"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'pnBrowseForFile
        '
        Me.pnBrowseForFile.Controls.Add(Me.ddlImportSettings)
        Me.pnBrowseForFile.Controls.Add(Me.Panel1)
        Me.pnBrowseForFile.Controls.Add(Me.Label14)
        Me.pnBrowseForFile.Controls.Add(Me.PictureBox7)
        Me.pnBrowseForFile.Controls.Add(Me.Label4)
        Me.pnBrowseForFile.Controls.Add(Me.PictureBox2)
        Me.pnBrowseForFile.Controls.Add(Me.btnBrowse)
        Me.pnBrowseForFile.Controls.Add(Me.Label13)
        Me.pnBrowseForFile.Controls.Add(Me.txtFilePath)
        Me.pnBrowseForFile.Controls.Add(Me.Label3)
        Me.pnBrowseForFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnBrowseForFile.Location = New System.Drawing.Point(0, 0)
        Me.pnBrowseForFile.Name = "pnBrowseForFile"
        Me.pnBrowseForFile.Size = New System.Drawing.Size(687, 423)
        Me.pnBrowseForFile.TabIndex = 10
        '
        'ddlImportSettings
        '
        Me.ddlImportSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddlImportSettings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlImportSettings.FormattingEnabled = True
        Me.ddlImportSettings.Location = New System.Drawing.Point(145, 204)
        Me.ddlImportSettings.Name = "ddlImportSettings"
        Me.ddlImportSettings.Size = New System.Drawing.Size(433, 21)
        Me.ddlImportSettings.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(687, 85)
        Me.Panel1.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(100, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Import Products Wizard"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(100, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(559, 33)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "This wizard will guide you through the process of importing products into Pelviria " &
    "from a Comma Separated Value (CSV) or Tab Delimited text file."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label14
        '
        Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.Location = New System.Drawing.Point(142, 130)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(524, 71)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Pelviria can remember the settings that you used during a previous product import s" &
    "ession." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If you" &
    " have previously saved product import settings you can select them using the drop" &
    " down list below."
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(35, 109)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox7.TabIndex = 3
        Me.PictureBox7.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(142, 280)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(520, 58)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Please select the CSV or TAB file that you would like to import." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note: The f" &
    "irst line of the file must contain the names of the column headers that are being" &
    " imported."
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(35, 256)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(591, 348)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "&Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(142, 109)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(132, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Select Import Settings"
        '
        'txtFilePath
        '
        Me.txtFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath.Location = New System.Drawing.Point(145, 350)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(433, 20)
        Me.txtFilePath.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(142, 256)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Select File to Import"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "csv"
        Me.OpenFileDialog1.Filter = "CSV Files|*.csv|TAB Delimited|*.tab"
        '
        'pnMapColumns
        '
        Me.pnMapColumns.Controls.Add(Me.PictureBox3)
        Me.pnMapColumns.Controls.Add(Me.Label6)
        Me.pnMapColumns.Controls.Add(Me.Label5)
        Me.pnMapColumns.Controls.Add(Me.dgvMapColumns)
        Me.pnMapColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnMapColumns.Location = New System.Drawing.Point(0, 0)
        Me.pnMapColumns.Name = "pnMapColumns"
        Me.pnMapColumns.Size = New System.Drawing.Size(687, 423)
        Me.pnMapColumns.TabIndex = 11
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(42, 15)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(68, 71)
        Me.PictureBox3.TabIndex = 3
        Me.PictureBox3.TabStop = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(131, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(528, 59)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(131, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(198, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Map Imported Columns into Pelviria"
        '
        'dgvMapColumns
        '
        Me.dgvMapColumns.AllowUserToAddRows = False
        Me.dgvMapColumns.AllowUserToDeleteRows = False
        Me.dgvMapColumns.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvMapColumns.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMapColumns.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMapColumns.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvMapColumns.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMapColumns.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Id, Me.ImportedColumnName, Me.DestinationColumnName})
        Me.dgvMapColumns.DataMember = "CustomerImportMappings"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMapColumns.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvMapColumns.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvMapColumns.Location = New System.Drawing.Point(3, 97)
        Me.dgvMapColumns.MultiSelect = False
        Me.dgvMapColumns.Name = "dgvMapColumns"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMapColumns.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvMapColumns.RowHeadersVisible = False
        Me.dgvMapColumns.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMapColumns.Size = New System.Drawing.Size(680, 320)
        Me.dgvMapColumns.TabIndex = 0
        '
        'Id
        '
        Me.Id.DataPropertyName = "Id"
        Me.Id.HeaderText = "Id"
        Me.Id.Name = "Id"
        Me.Id.Visible = False
        Me.Id.Width = 45
        '
        'ImportedColumnName
        '
        Me.ImportedColumnName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ImportedColumnName.DataPropertyName = "ColumnName"
        Me.ImportedColumnName.HeaderText = "Imported Column Name"
        Me.ImportedColumnName.Name = "ImportedColumnName"
        Me.ImportedColumnName.ReadOnly = True
        Me.ImportedColumnName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DestinationColumnName
        '
        Me.DestinationColumnName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DestinationColumnName.DataPropertyName = "DestinationColumnName"
        Me.DestinationColumnName.HeaderText = "Map to Pelviria Column"
        Me.DestinationColumnName.Items.AddRange(New Object() {"", "Allocatable", "Category", "Condition", "Condition Notes", "Cost Price", "Description", "Discontinue When Out", "Discontinued", "EAN No.", "Location", "Loyalty Points", "Manufacturer", "Manufacturer SKU", "Min Stock Level", "Notes", "Our SKU", "Published", "Reorder Amount", "Reorder When Low", "Retail Margin", "Retail Price Ex VAT", "Retail Price Inc VAT", "Stock Level", "Subcategory", "Supplier", "Supplier SKU", "Tax Code", "Tags", "Trade Margin", "Trade Price Ex VAT", "Trade Price Inc VAT", "Weight"})
        Me.DestinationColumnName.Name = "DestinationColumnName"
        Me.DestinationColumnName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'pnCentreContainer
        '
        Me.pnCentreContainer.Controls.Add(Me.pnPreviewing)
        Me.pnCentreContainer.Controls.Add(Me.pnDone)
        Me.pnCentreContainer.Controls.Add(Me.pnBrowseForFile)
        Me.pnCentreContainer.Controls.Add(Me.pnMapColumns)
        Me.pnCentreContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnCentreContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnCentreContainer.Name = "pnCentreContainer"
        Me.pnCentreContainer.Size = New System.Drawing.Size(687, 423)
        Me.pnCentreContainer.TabIndex = 12
        '
        'pnPreviewing
        '
        Me.pnPreviewing.Controls.Add(Me.dgvPreviewProducts)
        Me.pnPreviewing.Controls.Add(Me.Splitter1)
        Me.pnPreviewing.Controls.Add(Me.Panel3)
        Me.pnPreviewing.Controls.Add(Me.Panel4)
        Me.pnPreviewing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnPreviewing.Location = New System.Drawing.Point(0, 0)
        Me.pnPreviewing.Name = "pnPreviewing"
        Me.pnPreviewing.Size = New System.Drawing.Size(687, 423)
        Me.pnPreviewing.TabIndex = 12
        '
        'dgvPreviewProducts
        '
        Me.dgvPreviewProducts.AllowUserToAddRows = False
        Me.dgvPreviewProducts.AllowUserToDeleteRows = False
        Me.dgvPreviewProducts.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvPreviewProducts.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvPreviewProducts.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPreviewProducts.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvPreviewProducts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPreviewProducts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Import, Me.Action, Me.ImportStatus, Me.ExistingProductSKU, Me.Description, Me.CostPrice, Me.StockLevel, Me.Category, Me.Subcategory, Me.OurSKU, Me.EAN, Me.Manufacturer, Me.ManufacturerSKU, Me.Supplier, Me.SupplierSKU, Me.RetailMargin, Me.TradeMargin, Me.TaxCode, Me.Notes, Me.ImportedProductId, Me.DescriptionSource, Me.CostPriceSource, Me.CategorySource, Me.SubcategorySource, Me.OurSKUSource, Me.EANSource, Me.ManufacturerSource, Me.ManufacturerSKUSource, Me.SupplierSource, Me.SupplierSKUSource, Me.RetailMarginSource, Me.TradeMarginSource, Me.TaxCodeSource, Me.StockLevelSource, Me.NotesSource, Me.Discontinued, Me.DiscontinuedSource, Me.MinStockLevel, Me.MinStockLevelSource, Me.ReorderAmount, Me.ReorderAmountSource, Me.ReorderWhenLow, Me.ReorderWhenLowSource, Me.Published, Me.PublishedSource, Me.Allocatable, Me.AllocatableSource, Me.Location, Me.LocationSource, Me.Weight, Me.WeightSource, Me.LoyaltyPoints, Me.LoyaltyPointsSource, Me.DiscontinueWhenOut, Me.DiscontinueWhenOutSource, Me.RetailPriceIncVATSource, Me.TradePriceIncVATSource, Me.RetailPriceExVATSource, Me.TradePriceExVATSource, Me.TradePriceExVAT, Me.TradePriceIncVAT, Me.RetailPriceExVAT, Me.RetailPriceIncVAT, Me.Condition, Me.ConditionSource, Me.ConditionNotes, Me.ConditionNotesSource, Me.Tags, Me.TagsSource})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPreviewProducts.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvPreviewProducts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPreviewProducts.Location = New System.Drawing.Point(211, 106)
        Me.dgvPreviewProducts.MultiSelect = False
        Me.dgvPreviewProducts.Name = "dgvPreviewProducts"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPreviewProducts.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvPreviewProducts.RowHeadersVisible = False
        Me.dgvPreviewProducts.Size = New System.Drawing.Size(476, 317)
        Me.dgvPreviewProducts.TabIndex = 1
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(208, 106)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 317)
        Me.Splitter1.TabIndex = 9
        Me.Splitter1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.AutoScroll = True
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.ddlCondition)
        Me.Panel3.Controls.Add(Me.txtDefaultTradeMargin)
        Me.Panel3.Controls.Add(Me.cbDefaultTradeMargin)
        Me.Panel3.Controls.Add(Me.txtDefaultRetailMargin)
        Me.Panel3.Controls.Add(Me.cbDefaultRetailMargin)
        Me.Panel3.Controls.Add(Me.cbDefaultCostPrice)
        Me.Panel3.Controls.Add(Me.cbAllowZeroPrice)
        Me.Panel3.Controls.Add(Me.txtCostPrice)
        Me.Panel3.Controls.Add(Me.cbAutoImportLocation)
        Me.Panel3.Controls.Add(Me.ddlLocation)
        Me.Panel3.Controls.Add(Me.Label27)
        Me.Panel3.Controls.Add(Me.cbAutoImportManufacturer)
        Me.Panel3.Controls.Add(Me.cbAutoImportSubCategory)
        Me.Panel3.Controls.Add(Me.cbAutoImportCategory)
        Me.Panel3.Controls.Add(Me.cbAutoImportSupplier)
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.ddlTax)
        Me.Panel3.Controls.Add(Me.ddlManufacturer)
        Me.Panel3.Controls.Add(Me.ddlSubcategory)
        Me.Panel3.Controls.Add(Me.ddlCategory)
        Me.Panel3.Controls.Add(Me.ddlSupplier)
        Me.Panel3.Controls.Add(Me.cbOnlyImportOnSKUMatch)
        Me.Panel3.Controls.Add(Me.cbOverwriteStock)
        Me.Panel3.Controls.Add(Me.cbRemoveRowsWithNoSupplierSKU)
        Me.Panel3.Controls.Add(Me.cbRemoveRowsWithNoMfrSKU)
        Me.Panel3.Controls.Add(Me.cbRemoveRowsWithNoCostPrice)
        Me.Panel3.Controls.Add(Me.cbRemoveQuotes)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 106)
        Me.Panel3.MinimumSize = New System.Drawing.Size(30, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(208, 317)
        Me.Panel3.TabIndex = 7
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(8, 446)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(88, 13)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Default Condition"
        Me.ToolTip1.SetToolTip(Me.Label25, "Specify which tax code should be used for the imported products.")
        '
        'ddlCondition
        '
        Me.ddlCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCondition.FormattingEnabled = True
        Me.ddlCondition.Location = New System.Drawing.Point(8, 462)
        Me.ddlCondition.Name = "ddlCondition"
        Me.ddlCondition.Size = New System.Drawing.Size(173, 21)
        Me.ddlCondition.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.ddlCondition, "Specify which tax code should be used for the imported products.")
        '
        'txtDefaultTradeMargin
        '
        Me.txtDefaultTradeMargin.Enabled = False
        Me.txtDefaultTradeMargin.Location = New System.Drawing.Point(8, 660)
        Me.txtDefaultTradeMargin.Name = "txtDefaultTradeMargin"
        Me.txtDefaultTradeMargin.Size = New System.Drawing.Size(52, 20)
        Me.txtDefaultTradeMargin.TabIndex = 22
        Me.txtDefaultTradeMargin.Text = "0"
        Me.txtDefaultTradeMargin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtDefaultTradeMargin, resources.GetString("txtDefaultTradeMargin.ToolTip"))
        '
        'cbDefaultTradeMargin
        '
        Me.cbDefaultTradeMargin.AutoSize = True
        Me.cbDefaultTradeMargin.Location = New System.Drawing.Point(8, 637)
        Me.cbDefaultTradeMargin.Name = "cbDefaultTradeMargin"
        Me.cbDefaultTradeMargin.Size = New System.Drawing.Size(148, 17)
        Me.cbDefaultTradeMargin.TabIndex = 21
        Me.cbDefaultTradeMargin.Text = "Use Default Trade Margin"
        Me.ToolTip1.SetToolTip(Me.cbDefaultTradeMargin, resources.GetString("cbDefaultTradeMargin.ToolTip"))
        Me.cbDefaultTradeMargin.UseVisualStyleBackColor = True
        '
        'txtDefaultRetailMargin
        '
        Me.txtDefaultRetailMargin.Enabled = False
        Me.txtDefaultRetailMargin.Location = New System.Drawing.Point(8, 598)
        Me.txtDefaultRetailMargin.Name = "txtDefaultRetailMargin"
        Me.txtDefaultRetailMargin.Size = New System.Drawing.Size(52, 20)
        Me.txtDefaultRetailMargin.TabIndex = 20
        Me.txtDefaultRetailMargin.Text = "0"
        Me.txtDefaultRetailMargin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtDefaultRetailMargin, resources.GetString("txtDefaultRetailMargin.ToolTip"))
        '
        'cbDefaultRetailMargin
        '
        Me.cbDefaultRetailMargin.AutoSize = True
        Me.cbDefaultRetailMargin.Location = New System.Drawing.Point(8, 574)
        Me.cbDefaultRetailMargin.Name = "cbDefaultRetailMargin"
        Me.cbDefaultRetailMargin.Size = New System.Drawing.Size(147, 17)
        Me.cbDefaultRetailMargin.TabIndex = 19
        Me.cbDefaultRetailMargin.Text = "Use Default Retail Margin"
        Me.ToolTip1.SetToolTip(Me.cbDefaultRetailMargin, resources.GetString("cbDefaultRetailMargin.ToolTip"))
        Me.cbDefaultRetailMargin.UseVisualStyleBackColor = True
        '
        'cbDefaultCostPrice
        '
        Me.cbDefaultCostPrice.AutoSize = True
        Me.cbDefaultCostPrice.Location = New System.Drawing.Point(8, 514)
        Me.cbDefaultCostPrice.Name = "cbDefaultCostPrice"
        Me.cbDefaultCostPrice.Size = New System.Drawing.Size(133, 17)
        Me.cbDefaultCostPrice.TabIndex = 18
        Me.cbDefaultCostPrice.Text = "Use Default Cost Price"
        Me.ToolTip1.SetToolTip(Me.cbDefaultCostPrice, resources.GetString("cbDefaultCostPrice.ToolTip"))
        Me.cbDefaultCostPrice.UseVisualStyleBackColor = True
        '
        'cbAllowZeroPrice
        '
        Me.cbAllowZeroPrice.AutoSize = True
        Me.cbAllowZeroPrice.Location = New System.Drawing.Point(7, 837)
        Me.cbAllowZeroPrice.Name = "cbAllowZeroPrice"
        Me.cbAllowZeroPrice.Size = New System.Drawing.Size(144, 17)
        Me.cbAllowZeroPrice.TabIndex = 17
        Me.cbAllowZeroPrice.Text = "Allow zero price products"
        Me.ToolTip1.SetToolTip(Me.cbAllowZeroPrice, "If a product is imported with a zero cost price, the products " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "margin, Ex VAT and Inc VAT prices " &
    "are zeroed too.")
        Me.cbAllowZeroPrice.UseVisualStyleBackColor = True
        '
        'txtCostPrice
        '
        Me.txtCostPrice.Enabled = False
        Me.txtCostPrice.Location = New System.Drawing.Point(8, 537)
        Me.txtCostPrice.Name = "txtCostPrice"
        Me.txtCostPrice.Size = New System.Drawing.Size(52, 20)
        Me.txtCostPrice.TabIndex = 15
        Me.txtCostPrice.Text = "0.01"
        Me.txtCostPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtCostPrice, resources.GetString("txtCostPrice.ToolTip"))
        '
        'cbAutoImportLocation
        '
        Me.cbAutoImportLocation.AutoSize = True
        Me.cbAutoImportLocation.Checked = True
        Me.cbAutoImportLocation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAutoImportLocation.Location = New System.Drawing.Point(8, 365)
        Me.cbAutoImportLocation.Name = "cbAutoImportLocation"
        Me.cbAutoImportLocation.Size = New System.Drawing.Size(154, 17)
        Me.cbAutoImportLocation.TabIndex = 14
        Me.cbAutoImportLocation.Text = "Auto Import New Locations"
        Me.cbAutoImportLocation.UseVisualStyleBackColor = True
        '
        'ddlLocation
        '
        Me.ddlLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlLocation.FormattingEnabled = True
        Me.ddlLocation.Location = New System.Drawing.Point(8, 338)
        Me.ddlLocation.Name = "ddlLocation"
        Me.ddlLocation.Size = New System.Drawing.Size(173, 21)
        Me.ddlLocation.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.ddlLocation, "If your imported data does not include manufacturer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "information, you can select the default manufact" &
    "urer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that will be assigned to the imported products.")
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(8, 322)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(85, 13)
        Me.Label27.TabIndex = 12
        Me.Label27.Text = "Default Location"
        Me.ToolTip1.SetToolTip(Me.Label27, "If your imported data does not include manufacturer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "information, you can select the default manufact" &
    "urer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that will be assigned to the imported products.")
        '
        'cbAutoImportManufacturer
        '
        Me.cbAutoImportManufacturer.AutoSize = True
        Me.cbAutoImportManufacturer.Checked = True
        Me.cbAutoImportManufacturer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAutoImportManufacturer.Location = New System.Drawing.Point(8, 292)
        Me.cbAutoImportManufacturer.Name = "cbAutoImportManufacturer"
        Me.cbAutoImportManufacturer.Size = New System.Drawing.Size(176, 17)
        Me.cbAutoImportManufacturer.TabIndex = 11
        Me.cbAutoImportManufacturer.Text = "Auto Import New Manufacturers"
        Me.cbAutoImportManufacturer.UseVisualStyleBackColor = True
        '
        'cbAutoImportSubCategory
        '
        Me.cbAutoImportSubCategory.AutoSize = True
        Me.cbAutoImportSubCategory.Checked = True
        Me.cbAutoImportSubCategory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAutoImportSubCategory.Location = New System.Drawing.Point(8, 219)
        Me.cbAutoImportSubCategory.Name = "cbAutoImportSubCategory"
        Me.cbAutoImportSubCategory.Size = New System.Drawing.Size(180, 17)
        Me.cbAutoImportSubCategory.TabIndex = 10
        Me.cbAutoImportSubCategory.Text = "Auto Import New Sub Categories"
        Me.cbAutoImportSubCategory.UseVisualStyleBackColor = True
        '
        'cbAutoImportCategory
        '
        Me.cbAutoImportCategory.AutoSize = True
        Me.cbAutoImportCategory.Checked = True
        Me.cbAutoImportCategory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAutoImportCategory.Location = New System.Drawing.Point(8, 146)
        Me.cbAutoImportCategory.Name = "cbAutoImportCategory"
        Me.cbAutoImportCategory.Size = New System.Drawing.Size(158, 17)
        Me.cbAutoImportCategory.TabIndex = 9
        Me.cbAutoImportCategory.Text = "Auto Import New Categories"
        Me.cbAutoImportCategory.UseVisualStyleBackColor = True
        '
        'cbAutoImportSupplier
        '
        Me.cbAutoImportSupplier.AutoSize = True
        Me.cbAutoImportSupplier.Checked = True
        Me.cbAutoImportSupplier.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAutoImportSupplier.Location = New System.Drawing.Point(8, 73)
        Me.cbAutoImportSupplier.Name = "cbAutoImportSupplier"
        Me.cbAutoImportSupplier.Size = New System.Drawing.Size(151, 17)
        Me.cbAutoImportSupplier.TabIndex = 8
        Me.cbAutoImportSupplier.Text = "Auto Import New Suppliers"
        Me.cbAutoImportSupplier.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 882)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(167, 122)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Colour Key"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Red
        Me.Label24.Location = New System.Drawing.Point(13, 93)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(99, 13)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Error Found in Data"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Green
        Me.Label23.Location = New System.Drawing.Point(13, 76)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(94, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Data Validated Ok"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Blue
        Me.Label22.Location = New System.Drawing.Point(13, 59)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(99, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Default Value Used"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(13, 42)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(115, 13)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Existing Value in Pelviria"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.SaddleBrown
        Me.Label21.Location = New System.Drawing.Point(13, 25)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(125, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Value Imported from CSV"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(2, 6)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(103, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Importer Settings"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 395)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Default Tax Rate"
        Me.ToolTip1.SetToolTip(Me.Label17, "Specify which tax code should be used for the imported products.")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 249)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(107, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Default Manufacturer"
        Me.ToolTip1.SetToolTip(Me.Label16, "If your imported data does not include manufacturer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "information, you can select the default manufact" &
    "urer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that will be assigned to the imported products.")
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 176)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(104, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Default Subcategory"
        Me.ToolTip1.SetToolTip(Me.Label20, "If your imported data does not include subcategory information," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you can select the default subcat" &
    "egory into which the products" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "will be imported.")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 103)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(86, 13)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Default Category"
        Me.ToolTip1.SetToolTip(Me.Label19, "If your imported data does not include category information," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you can select the default category int" &
    "o which the products" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "will be imported.")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 13)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Default Supplier"
        Me.ToolTip1.SetToolTip(Me.Label15, "Products can only be imported from one supplier at a time." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Select whi" &
    "ch supplier these products are being imported from.")
        '
        'ddlTax
        '
        Me.ddlTax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlTax.FormattingEnabled = True
        Me.ddlTax.Location = New System.Drawing.Point(8, 411)
        Me.ddlTax.Name = "ddlTax"
        Me.ddlTax.Size = New System.Drawing.Size(173, 21)
        Me.ddlTax.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ddlTax, "Specify which tax code should be used for the imported products.")
        '
        'ddlManufacturer
        '
        Me.ddlManufacturer.DisplayMember = "SelectManufacturers.MAUN_ID"
        Me.ddlManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlManufacturer.FormattingEnabled = True
        Me.ddlManufacturer.Location = New System.Drawing.Point(8, 265)
        Me.ddlManufacturer.Name = "ddlManufacturer"
        Me.ddlManufacturer.Size = New System.Drawing.Size(173, 21)
        Me.ddlManufacturer.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ddlManufacturer, "If your imported data does not include manufacturer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "information, you can select the default manufact" &
    "urer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that will be assigned to the imported products.")
        Me.ddlManufacturer.ValueMember = "SelectManufacturers.MAUN_ID"
        '
        'ddlSubcategory
        '
        Me.ddlSubcategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSubcategory.FormattingEnabled = True
        Me.ddlSubcategory.Location = New System.Drawing.Point(8, 192)
        Me.ddlSubcategory.Name = "ddlSubcategory"
        Me.ddlSubcategory.Size = New System.Drawing.Size(173, 21)
        Me.ddlSubcategory.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ddlSubcategory, "If your imported data does not include subcategory information," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you can select the default subcat" &
    "egory into which the products" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "will be imported.")
        '
        'ddlCategory
        '
        Me.ddlCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCategory.FormattingEnabled = True
        Me.ddlCategory.Location = New System.Drawing.Point(8, 119)
        Me.ddlCategory.Name = "ddlCategory"
        Me.ddlCategory.Size = New System.Drawing.Size(173, 21)
        Me.ddlCategory.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ddlCategory, "If your imported data does not include category information," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you can select the default category int" &
    "o which the products" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "will be imported.")
        '
        'ddlSupplier
        '
        Me.ddlSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlSupplier.FormattingEnabled = True
        Me.ddlSupplier.Location = New System.Drawing.Point(8, 46)
        Me.ddlSupplier.Name = "ddlSupplier"
        Me.ddlSupplier.Size = New System.Drawing.Size(173, 21)
        Me.ddlSupplier.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.ddlSupplier, "Products can only be imported from one supplier at a time." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Select whi" &
    "ch supplier these products are being imported from.")
        '
        'cbOnlyImportOnSKUMatch
        '
        Me.cbOnlyImportOnSKUMatch.AutoSize = True
        Me.cbOnlyImportOnSKUMatch.Location = New System.Drawing.Point(7, 722)
        Me.cbOnlyImportOnSKUMatch.Name = "cbOnlyImportOnSKUMatch"
        Me.cbOnlyImportOnSKUMatch.Size = New System.Drawing.Size(233, 17)
        Me.cbOnlyImportOnSKUMatch.TabIndex = 2
        Me.cbOnlyImportOnSKUMatch.Text = "Only import if product already exists in Pelviria"
        Me.ToolTip1.SetToolTip(Me.cbOnlyImportOnSKUMatch, "When selected, only rows will be imported where either the Supplier SKU, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Manufacturer SKU or Our SK" &
    "U match with a product already in Pelviria.")
        Me.cbOnlyImportOnSKUMatch.UseVisualStyleBackColor = True
        '
        'cbOverwriteStock
        '
        Me.cbOverwriteStock.AutoSize = True
        Me.cbOverwriteStock.Location = New System.Drawing.Point(7, 699)
        Me.cbOverwriteStock.Name = "cbOverwriteStock"
        Me.cbOverwriteStock.Size = New System.Drawing.Size(136, 17)
        Me.cbOverwriteStock.TabIndex = 2
        Me.cbOverwriteStock.Text = "Overwrite Stock Levels"
        Me.ToolTip1.SetToolTip(Me.cbOverwriteStock, "When selected this option causes the imported stock level to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "overwrite the stock level for the " &
    "product. When de-selected" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "imported stock levels are added to current stock levels.")
        Me.cbOverwriteStock.UseVisualStyleBackColor = True
        '
        'cbRemoveRowsWithNoSupplierSKU
        '
        Me.cbRemoveRowsWithNoSupplierSKU.AutoSize = True
        Me.cbRemoveRowsWithNoSupplierSKU.Location = New System.Drawing.Point(7, 814)
        Me.cbRemoveRowsWithNoSupplierSKU.Name = "cbRemoveRowsWithNoSupplierSKU"
        Me.cbRemoveRowsWithNoSupplierSKU.Size = New System.Drawing.Size(218, 17)
        Me.cbRemoveRowsWithNoSupplierSKU.TabIndex = 1
        Me.cbRemoveRowsWithNoSupplierSKU.Text = "Remove rows that have no supplier SKU"
        Me.ToolTip1.SetToolTip(Me.cbRemoveRowsWithNoSupplierSKU, "When selected any rows that do not have a supplier" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SKU will be removed from the imported data.")
        Me.cbRemoveRowsWithNoSupplierSKU.UseVisualStyleBackColor = True
        '
        'cbRemoveRowsWithNoMfrSKU
        '
        Me.cbRemoveRowsWithNoMfrSKU.AutoSize = True
        Me.cbRemoveRowsWithNoMfrSKU.Location = New System.Drawing.Point(7, 791)
        Me.cbRemoveRowsWithNoMfrSKU.Name = "cbRemoveRowsWithNoMfrSKU"
        Me.cbRemoveRowsWithNoMfrSKU.Size = New System.Drawing.Size(244, 17)
        Me.cbRemoveRowsWithNoMfrSKU.TabIndex = 1
        Me.cbRemoveRowsWithNoMfrSKU.Text = "Remove rows that have no manufacturer SKU"
        Me.ToolTip1.SetToolTip(Me.cbRemoveRowsWithNoMfrSKU, "When selected any rows that do not have a manufacturer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SKU will be removed from the imported data.")
        Me.cbRemoveRowsWithNoMfrSKU.UseVisualStyleBackColor = True
        '
        'cbRemoveRowsWithNoCostPrice
        '
        Me.cbRemoveRowsWithNoCostPrice.AutoSize = True
        Me.cbRemoveRowsWithNoCostPrice.Location = New System.Drawing.Point(7, 768)
        Me.cbRemoveRowsWithNoCostPrice.Name = "cbRemoveRowsWithNoCostPrice"
        Me.cbRemoveRowsWithNoCostPrice.Size = New System.Drawing.Size(203, 17)
        Me.cbRemoveRowsWithNoCostPrice.TabIndex = 1
        Me.cbRemoveRowsWithNoCostPrice.Text = "Remove rows that have no cost price"
        Me.ToolTip1.SetToolTip(Me.cbRemoveRowsWithNoCostPrice, "When selected any rows that do not have a cost price" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "value will be removed from the imported data.")
        Me.cbRemoveRowsWithNoCostPrice.UseVisualStyleBackColor = True
        '
        'cbRemoveQuotes
        '
        Me.cbRemoveQuotes.AutoSize = True
        Me.cbRemoveQuotes.Checked = True
        Me.cbRemoveQuotes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbRemoveQuotes.Location = New System.Drawing.Point(7, 745)
        Me.cbRemoveQuotes.Name = "cbRemoveQuotes"
        Me.cbRemoveQuotes.Size = New System.Drawing.Size(226, 17)
        Me.cbRemoveQuotes.TabIndex = 1
        Me.cbRemoveQuotes.Text = "Remove double quotes from imported data"
        Me.ToolTip1.SetToolTip(Me.cbRemoveQuotes, "When selected any extra double quotes are stripped from the product description." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e.g. ""Ace Widget"" would be changed t" &
    "o Ace Widget.")
        Me.cbRemoveQuotes.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.PictureBox4)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(687, 106)
        Me.Panel4.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Location = New System.Drawing.Point(102, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(570, 59)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(102, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(163, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Preview Data Before Import"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(13, 17)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(68, 71)
        Me.PictureBox4.TabIndex = 6
        Me.PictureBox4.TabStop = False
        '
        'pnDone
        '
        Me.pnDone.Controls.Add(Me.tlpFail)
        Me.pnDone.Controls.Add(Me.tlpSuccess)
        Me.pnDone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnDone.Location = New System.Drawing.Point(0, 0)
        Me.pnDone.Name = "pnDone"
        Me.pnDone.Size = New System.Drawing.Size(687, 423)
        Me.pnDone.TabIndex = 13
        '
        'tlpFail
        '
        Me.tlpFail.ColumnCount = 3
        Me.tlpFail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 363.0!))
        Me.tlpFail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFail.Controls.Add(Me.pnDoneFailed, 1, 1)
        Me.tlpFail.Location = New System.Drawing.Point(19, 53)
        Me.tlpFail.Name = "tlpFail"
        Me.tlpFail.RowCount = 3
        Me.tlpFail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.tlpFail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFail.Size = New System.Drawing.Size(610, 458)
        Me.tlpFail.TabIndex = 2
        Me.tlpFail.Visible = False
        '
        'pnDoneFailed
        '
        Me.pnDoneFailed.Controls.Add(Me.txtDoneFailed)
        Me.pnDoneFailed.Controls.Add(Me.Label10)
        Me.pnDoneFailed.Controls.Add(Me.Label8)
        Me.pnDoneFailed.Controls.Add(Me.PictureBox5)
        Me.pnDoneFailed.Location = New System.Drawing.Point(126, 132)
        Me.pnDoneFailed.Name = "pnDoneFailed"
        Me.pnDoneFailed.Size = New System.Drawing.Size(357, 132)
        Me.pnDoneFailed.TabIndex = 1
        Me.pnDoneFailed.Visible = False
        '
        'txtDoneFailed
        '
        Me.txtDoneFailed.BackColor = System.Drawing.SystemColors.Control
        Me.txtDoneFailed.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDoneFailed.Location = New System.Drawing.Point(147, 114)
        Me.txtDoneFailed.Multiline = True
        Me.txtDoneFailed.Name = "txtDoneFailed"
        Me.txtDoneFailed.Size = New System.Drawing.Size(396, 174)
        Me.txtDoneFailed.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(115, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(220, 26)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "There was an error whilst attempting to import" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "your product data."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(115, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Product Import Failed"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(15, 16)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(83, 75)
        Me.PictureBox5.TabIndex = 0
        Me.PictureBox5.TabStop = False
        '
        'tlpSuccess
        '
        Me.tlpSuccess.ColumnCount = 3
        Me.tlpSuccess.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpSuccess.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 383.0!))
        Me.tlpSuccess.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpSuccess.Controls.Add(Me.pnDoneOk, 1, 1)
        Me.tlpSuccess.Location = New System.Drawing.Point(189, 35)
        Me.tlpSuccess.Name = "tlpSuccess"
        Me.tlpSuccess.RowCount = 3
        Me.tlpSuccess.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpSuccess.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 158.0!))
        Me.tlpSuccess.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpSuccess.Size = New System.Drawing.Size(612, 367)
        Me.tlpSuccess.TabIndex = 2
        '
        'pnDoneOk
        '
        Me.pnDoneOk.Controls.Add(Me.Label11)
        Me.pnDoneOk.Controls.Add(Me.Label12)
        Me.pnDoneOk.Controls.Add(Me.PictureBox6)
        Me.pnDoneOk.Location = New System.Drawing.Point(117, 107)
        Me.pnDoneOk.Name = "pnDoneOk"
        Me.pnDoneOk.Size = New System.Drawing.Size(369, 152)
        Me.pnDoneOk.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(124, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(220, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Your product data was successfully imported."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(124, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(130, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Products Imported Ok"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(24, 26)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(83, 75)
        Me.PictureBox6.TabIndex = 3
        Me.PictureBox6.TabStop = False
        '
        'Import
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle9.NullValue = False
        Me.Import.DefaultCellStyle = DataGridViewCellStyle9
        Me.Import.Frozen = True
        Me.Import.HeaderText = "Import"
        Me.Import.Name = "Import"
        Me.Import.Width = 45
        '
        'Action
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Action.DefaultCellStyle = DataGridViewCellStyle10
        Me.Action.Frozen = True
        Me.Action.HeaderText = "Action"
        Me.Action.MinimumWidth = 25
        Me.Action.Name = "Action"
        Me.Action.ReadOnly = True
        Me.Action.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Action.Width = 90
        '
        'ImportStatus
        '
        Me.ImportStatus.DataPropertyName = "Status"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ImportStatus.DefaultCellStyle = DataGridViewCellStyle11
        Me.ImportStatus.Frozen = True
        Me.ImportStatus.HeaderText = "Status"
        Me.ImportStatus.MinimumWidth = 25
        Me.ImportStatus.Name = "ImportStatus"
        Me.ImportStatus.ReadOnly = True
        Me.ImportStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ImportStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ImportStatus.Width = 180
        '
        'ExistingProductSKU
        '
        Me.ExistingProductSKU.DataPropertyName = "ExistingProductSKU"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.ExistingProductSKU.DefaultCellStyle = DataGridViewCellStyle12
        Me.ExistingProductSKU.HeaderText = "SKU"
        Me.ExistingProductSKU.MinimumWidth = 25
        Me.ExistingProductSKU.Name = "ExistingProductSKU"
        Me.ExistingProductSKU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ExistingProductSKU.Width = 60
        '
        'Description
        '
        Me.Description.DataPropertyName = "Description"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Description.DefaultCellStyle = DataGridViewCellStyle13
        Me.Description.HeaderText = "Description"
        Me.Description.MinimumWidth = 25
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        Me.Description.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Description.Width = 150
        '
        'CostPrice
        '
        Me.CostPrice.DataPropertyName = "CostPrice"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        DataGridViewCellStyle14.Format = "C2"
        DataGridViewCellStyle14.NullValue = Nothing
        Me.CostPrice.DefaultCellStyle = DataGridViewCellStyle14
        Me.CostPrice.HeaderText = "Cost Price"
        Me.CostPrice.MinimumWidth = 25
        Me.CostPrice.Name = "CostPrice"
        Me.CostPrice.ReadOnly = True
        Me.CostPrice.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CostPrice.Width = 75
        '
        'StockLevel
        '
        Me.StockLevel.DataPropertyName = "StockLevel"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.StockLevel.DefaultCellStyle = DataGridViewCellStyle15
        Me.StockLevel.HeaderText = "Stock Level"
        Me.StockLevel.MinimumWidth = 25
        Me.StockLevel.Name = "StockLevel"
        Me.StockLevel.ReadOnly = True
        Me.StockLevel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.StockLevel.Width = 75
        '
        'Category
        '
        Me.Category.DataPropertyName = "Category"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Category.DefaultCellStyle = DataGridViewCellStyle16
        Me.Category.HeaderText = "Category"
        Me.Category.MinimumWidth = 25
        Me.Category.Name = "Category"
        Me.Category.ReadOnly = True
        Me.Category.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Subcategory
        '
        Me.Subcategory.DataPropertyName = "Subcategory"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Subcategory.DefaultCellStyle = DataGridViewCellStyle17
        Me.Subcategory.HeaderText = "Subcategory"
        Me.Subcategory.MinimumWidth = 25
        Me.Subcategory.Name = "Subcategory"
        Me.Subcategory.ReadOnly = True
        Me.Subcategory.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'OurSKU
        '
        Me.OurSKU.DataPropertyName = "OurSKU"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.OurSKU.DefaultCellStyle = DataGridViewCellStyle18
        Me.OurSKU.HeaderText = "Our SKU"
        Me.OurSKU.MinimumWidth = 25
        Me.OurSKU.Name = "OurSKU"
        Me.OurSKU.ReadOnly = True
        Me.OurSKU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.OurSKU.Width = 75
        '
        'EAN
        '
        Me.EAN.DataPropertyName = "EAN"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.EAN.DefaultCellStyle = DataGridViewCellStyle19
        Me.EAN.HeaderText = "EAN"
        Me.EAN.MinimumWidth = 25
        Me.EAN.Name = "EAN"
        Me.EAN.ReadOnly = True
        Me.EAN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Manufacturer
        '
        Me.Manufacturer.DataPropertyName = "Manufacturer"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Manufacturer.DefaultCellStyle = DataGridViewCellStyle20
        Me.Manufacturer.HeaderText = "Manufacturer"
        Me.Manufacturer.MinimumWidth = 25
        Me.Manufacturer.Name = "Manufacturer"
        Me.Manufacturer.ReadOnly = True
        Me.Manufacturer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ManufacturerSKU
        '
        Me.ManufacturerSKU.DataPropertyName = "ManufacturerSKU"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ManufacturerSKU.DefaultCellStyle = DataGridViewCellStyle21
        Me.ManufacturerSKU.HeaderText = "Manufacturer SKU"
        Me.ManufacturerSKU.MinimumWidth = 25
        Me.ManufacturerSKU.Name = "ManufacturerSKU"
        Me.ManufacturerSKU.ReadOnly = True
        Me.ManufacturerSKU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ManufacturerSKU.Width = 105
        '
        'Supplier
        '
        Me.Supplier.DataPropertyName = "Supplier"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Supplier.DefaultCellStyle = DataGridViewCellStyle22
        Me.Supplier.HeaderText = "Supplier"
        Me.Supplier.MinimumWidth = 25
        Me.Supplier.Name = "Supplier"
        Me.Supplier.ReadOnly = True
        Me.Supplier.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SupplierSKU
        '
        Me.SupplierSKU.DataPropertyName = "SupplierSKU"
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.SupplierSKU.DefaultCellStyle = DataGridViewCellStyle23
        Me.SupplierSKU.HeaderText = "Supplier SKU"
        Me.SupplierSKU.MinimumWidth = 25
        Me.SupplierSKU.Name = "SupplierSKU"
        Me.SupplierSKU.ReadOnly = True
        Me.SupplierSKU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SupplierSKU.Width = 85
        '
        'RetailMargin
        '
        Me.RetailMargin.DataPropertyName = "RetailMargin"
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.RetailMargin.DefaultCellStyle = DataGridViewCellStyle24
        Me.RetailMargin.HeaderText = "Retail Margin"
        Me.RetailMargin.MinimumWidth = 25
        Me.RetailMargin.Name = "RetailMargin"
        Me.RetailMargin.ReadOnly = True
        Me.RetailMargin.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.RetailMargin.Width = 80
        '
        'TradeMargin
        '
        Me.TradeMargin.DataPropertyName = "TradeMargin"
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.TradeMargin.DefaultCellStyle = DataGridViewCellStyle25
        Me.TradeMargin.HeaderText = "Trade Margin"
        Me.TradeMargin.MinimumWidth = 25
        Me.TradeMargin.Name = "TradeMargin"
        Me.TradeMargin.ReadOnly = True
        Me.TradeMargin.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TradeMargin.Width = 80
        '
        'TaxCode
        '
        Me.TaxCode.DataPropertyName = "TaxCode"
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.TaxCode.DefaultCellStyle = DataGridViewCellStyle26
        Me.TaxCode.HeaderText = "Tax Code"
        Me.TaxCode.MinimumWidth = 25
        Me.TaxCode.Name = "TaxCode"
        Me.TaxCode.ReadOnly = True
        Me.TaxCode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TaxCode.Width = 75
        '
        'Notes
        '
        Me.Notes.DataPropertyName = "Notes"
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Notes.DefaultCellStyle = DataGridViewCellStyle27
        Me.Notes.HeaderText = "Notes"
        Me.Notes.MinimumWidth = 25
        Me.Notes.Name = "Notes"
        Me.Notes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ImportedProductId
        '
        Me.ImportedProductId.DataPropertyName = "ImportedProductId"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.ImportedProductId.DefaultCellStyle = DataGridViewCellStyle28
        Me.ImportedProductId.HeaderText = "ImportedProductId"
        Me.ImportedProductId.MinimumWidth = 25
        Me.ImportedProductId.Name = "ImportedProductId"
        Me.ImportedProductId.ReadOnly = True
        Me.ImportedProductId.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ImportedProductId.Visible = False
        '
        'DescriptionSource
        '
        Me.DescriptionSource.DataPropertyName = "DescriptionSource"
        Me.DescriptionSource.HeaderText = "DescriptionSource"
        Me.DescriptionSource.Name = "DescriptionSource"
        Me.DescriptionSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DescriptionSource.Visible = False
        '
        'CostPriceSource
        '
        Me.CostPriceSource.DataPropertyName = "CostPriceSource"
        Me.CostPriceSource.HeaderText = "CostPriceSource"
        Me.CostPriceSource.Name = "CostPriceSource"
        Me.CostPriceSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CostPriceSource.Visible = False
        '
        'CategorySource
        '
        Me.CategorySource.DataPropertyName = "CategorySource"
        Me.CategorySource.HeaderText = "CategorySource"
        Me.CategorySource.Name = "CategorySource"
        Me.CategorySource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CategorySource.Visible = False
        '
        'SubcategorySource
        '
        Me.SubcategorySource.DataPropertyName = "SubcategorySource"
        Me.SubcategorySource.HeaderText = "SubcategorySource"
        Me.SubcategorySource.Name = "SubcategorySource"
        Me.SubcategorySource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SubcategorySource.Visible = False
        '
        'OurSKUSource
        '
        Me.OurSKUSource.DataPropertyName = "OurSKUSource"
        Me.OurSKUSource.HeaderText = "OurSKUSource"
        Me.OurSKUSource.Name = "OurSKUSource"
        Me.OurSKUSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.OurSKUSource.Visible = False
        '
        'EANSource
        '
        Me.EANSource.DataPropertyName = "EANSource"
        Me.EANSource.HeaderText = "EANSource"
        Me.EANSource.Name = "EANSource"
        Me.EANSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.EANSource.Visible = False
        '
        'ManufacturerSource
        '
        Me.ManufacturerSource.DataPropertyName = "ManufacturerSource"
        Me.ManufacturerSource.HeaderText = "ManufacturerSource"
        Me.ManufacturerSource.Name = "ManufacturerSource"
        Me.ManufacturerSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ManufacturerSource.Visible = False
        '
        'ManufacturerSKUSource
        '
        Me.ManufacturerSKUSource.DataPropertyName = "ManufacturerSKUSource"
        Me.ManufacturerSKUSource.HeaderText = "ManufacturerSKUSource"
        Me.ManufacturerSKUSource.Name = "ManufacturerSKUSource"
        Me.ManufacturerSKUSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ManufacturerSKUSource.Visible = False
        '
        'SupplierSource
        '
        Me.SupplierSource.DataPropertyName = "SupplierSource"
        Me.SupplierSource.HeaderText = "SupplierSource"
        Me.SupplierSource.Name = "SupplierSource"
        Me.SupplierSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SupplierSource.Visible = False
        '
        'SupplierSKUSource
        '
        Me.SupplierSKUSource.DataPropertyName = "SupplierSKUSource"
        Me.SupplierSKUSource.HeaderText = "SupplierSKUSource"
        Me.SupplierSKUSource.Name = "SupplierSKUSource"
        Me.SupplierSKUSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SupplierSKUSource.Visible = False
        '
        'RetailMarginSource
        '
        Me.RetailMarginSource.DataPropertyName = "RetailMarginSource"
        Me.RetailMarginSource.HeaderText = "RetailMarginSource"
        Me.RetailMarginSource.Name = "RetailMarginSource"
        Me.RetailMarginSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.RetailMarginSource.Visible = False
        '
        'TradeMarginSource
        '
        Me.TradeMarginSource.DataPropertyName = "TradeMarginSource"
        Me.TradeMarginSource.HeaderText = "TradeMarginSource"
        Me.TradeMarginSource.Name = "TradeMarginSource"
        Me.TradeMarginSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TradeMarginSource.Visible = False
        '
        'TaxCodeSource
        '
        Me.TaxCodeSource.DataPropertyName = "TaxCodeSource"
        Me.TaxCodeSource.HeaderText = "TaxCodeSource"
        Me.TaxCodeSource.Name = "TaxCodeSource"
        Me.TaxCodeSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TaxCodeSource.Visible = False
        '
        'StockLevelSource
        '
        Me.StockLevelSource.DataPropertyName = "StockLevelSource"
        Me.StockLevelSource.HeaderText = "StockLevelSource"
        Me.StockLevelSource.Name = "StockLevelSource"
        Me.StockLevelSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.StockLevelSource.Visible = False
        '
        'NotesSource
        '
        Me.NotesSource.DataPropertyName = "NotesSource"
        Me.NotesSource.HeaderText = "NotesSource"
        Me.NotesSource.Name = "NotesSource"
        Me.NotesSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.NotesSource.Visible = False
        '
        'Discontinued
        '
        Me.Discontinued.DataPropertyName = "Discontinued"
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.Discontinued.DefaultCellStyle = DataGridViewCellStyle29
        Me.Discontinued.HeaderText = "Discontinued"
        Me.Discontinued.MinimumWidth = 25
        Me.Discontinued.Name = "Discontinued"
        Me.Discontinued.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DiscontinuedSource
        '
        Me.DiscontinuedSource.DataPropertyName = "DiscontinuedSource"
        Me.DiscontinuedSource.HeaderText = "DiscontinuedSource"
        Me.DiscontinuedSource.Name = "DiscontinuedSource"
        Me.DiscontinuedSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DiscontinuedSource.Visible = False
        '
        'MinStockLevel
        '
        Me.MinStockLevel.DataPropertyName = "MinStockLevel"
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.MinStockLevel.DefaultCellStyle = DataGridViewCellStyle30
        Me.MinStockLevel.HeaderText = "Min Stock Level"
        Me.MinStockLevel.MinimumWidth = 25
        Me.MinStockLevel.Name = "MinStockLevel"
        Me.MinStockLevel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'MinStockLevelSource
        '
        Me.MinStockLevelSource.DataPropertyName = "MinStockLevelSource"
        Me.MinStockLevelSource.HeaderText = "MinStockLevelSource"
        Me.MinStockLevelSource.Name = "MinStockLevelSource"
        Me.MinStockLevelSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MinStockLevelSource.Visible = False
        '
        'ReorderAmount
        '
        Me.ReorderAmount.DataPropertyName = "ReorderAmount"
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.ReorderAmount.DefaultCellStyle = DataGridViewCellStyle31
        Me.ReorderAmount.HeaderText = "Reorder Amount"
        Me.ReorderAmount.MinimumWidth = 25
        Me.ReorderAmount.Name = "ReorderAmount"
        Me.ReorderAmount.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ReorderAmountSource
        '
        Me.ReorderAmountSource.DataPropertyName = "ReorderAmountSource"
        Me.ReorderAmountSource.HeaderText = "ReorderAmountSource"
        Me.ReorderAmountSource.Name = "ReorderAmountSource"
        Me.ReorderAmountSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ReorderAmountSource.Visible = False
        '
        'ReorderWhenLow
        '
        Me.ReorderWhenLow.DataPropertyName = "ReorderWhenLow"
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.ReorderWhenLow.DefaultCellStyle = DataGridViewCellStyle32
        Me.ReorderWhenLow.HeaderText = "Reorder When Low"
        Me.ReorderWhenLow.MinimumWidth = 25
        Me.ReorderWhenLow.Name = "ReorderWhenLow"
        Me.ReorderWhenLow.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ReorderWhenLowSource
        '
        Me.ReorderWhenLowSource.DataPropertyName = "ReorderWhenLowSource"
        Me.ReorderWhenLowSource.HeaderText = "ReorderWhenLowSource"
        Me.ReorderWhenLowSource.Name = "ReorderWhenLowSource"
        Me.ReorderWhenLowSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ReorderWhenLowSource.Visible = False
        '
        'Published
        '
        Me.Published.DataPropertyName = "Published"
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.Published.DefaultCellStyle = DataGridViewCellStyle33
        Me.Published.HeaderText = "Published"
        Me.Published.MinimumWidth = 25
        Me.Published.Name = "Published"
        Me.Published.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PublishedSource
        '
        Me.PublishedSource.DataPropertyName = "PublishedSource"
        Me.PublishedSource.HeaderText = "PublishedSource"
        Me.PublishedSource.Name = "PublishedSource"
        Me.PublishedSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PublishedSource.Visible = False
        '
        'Allocatable
        '
        Me.Allocatable.DataPropertyName = "Allocatable"
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.Allocatable.DefaultCellStyle = DataGridViewCellStyle34
        Me.Allocatable.HeaderText = "Allocatable"
        Me.Allocatable.MinimumWidth = 25
        Me.Allocatable.Name = "Allocatable"
        Me.Allocatable.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AllocatableSource
        '
        Me.AllocatableSource.DataPropertyName = "AllocatableSource"
        Me.AllocatableSource.HeaderText = "AllocatableSource"
        Me.AllocatableSource.Name = "AllocatableSource"
        Me.AllocatableSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.AllocatableSource.Visible = False
        '
        'Location
        '
        Me.Location.DataPropertyName = "Location"
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Location.DefaultCellStyle = DataGridViewCellStyle35
        Me.Location.HeaderText = "Location"
        Me.Location.MinimumWidth = 25
        Me.Location.Name = "Location"
        Me.Location.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LocationSource
        '
        Me.LocationSource.DataPropertyName = "LocationSource"
        Me.LocationSource.HeaderText = "LocationSource"
        Me.LocationSource.Name = "LocationSource"
        Me.LocationSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.LocationSource.Visible = False
        '
        'Weight
        '
        Me.Weight.DataPropertyName = "Weight"
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.Weight.DefaultCellStyle = DataGridViewCellStyle36
        Me.Weight.HeaderText = "Weight"
        Me.Weight.MinimumWidth = 25
        Me.Weight.Name = "Weight"
        Me.Weight.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'WeightSource
        '
        Me.WeightSource.DataPropertyName = "WeightSource"
        Me.WeightSource.HeaderText = "WeightSource"
        Me.WeightSource.Name = "WeightSource"
        Me.WeightSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.WeightSource.Visible = False
        '
        'LoyaltyPoints
        '
        Me.LoyaltyPoints.DataPropertyName = "LoyaltyPoints"
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.LoyaltyPoints.DefaultCellStyle = DataGridViewCellStyle37
        Me.LoyaltyPoints.HeaderText = "Loyalty Points"
        Me.LoyaltyPoints.MinimumWidth = 25
        Me.LoyaltyPoints.Name = "LoyaltyPoints"
        Me.LoyaltyPoints.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LoyaltyPointsSource
        '
        Me.LoyaltyPointsSource.DataPropertyName = "LoyaltyPointsSource"
        Me.LoyaltyPointsSource.HeaderText = "LoyaltyPointsSource"
        Me.LoyaltyPointsSource.Name = "LoyaltyPointsSource"
        Me.LoyaltyPointsSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.LoyaltyPointsSource.Visible = False
        '
        'DiscontinueWhenOut
        '
        Me.DiscontinueWhenOut.DataPropertyName = "DiscontinueWhenOut"
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        Me.DiscontinueWhenOut.DefaultCellStyle = DataGridViewCellStyle38
        Me.DiscontinueWhenOut.HeaderText = "Discontinue When Out"
        Me.DiscontinueWhenOut.MinimumWidth = 25
        Me.DiscontinueWhenOut.Name = "DiscontinueWhenOut"
        Me.DiscontinueWhenOut.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DiscontinueWhenOutSource
        '
        Me.DiscontinueWhenOutSource.DataPropertyName = "DiscontinueWhenOutSource"
        Me.DiscontinueWhenOutSource.HeaderText = "DiscontinueWhenOutSource"
        Me.DiscontinueWhenOutSource.Name = "DiscontinueWhenOutSource"
        Me.DiscontinueWhenOutSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DiscontinueWhenOutSource.Visible = False
        '
        'RetailPriceIncVATSource
        '
        Me.RetailPriceIncVATSource.DataPropertyName = "RetailPriceIncVATSource"
        Me.RetailPriceIncVATSource.HeaderText = "RetailPriceIncVATSource"
        Me.RetailPriceIncVATSource.Name = "RetailPriceIncVATSource"
        Me.RetailPriceIncVATSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.RetailPriceIncVATSource.Visible = False
        '
        'TradePriceIncVATSource
        '
        Me.TradePriceIncVATSource.DataPropertyName = "TradePriceIncVATSource"
        Me.TradePriceIncVATSource.HeaderText = "TradePriceIncVATSource"
        Me.TradePriceIncVATSource.Name = "TradePriceIncVATSource"
        Me.TradePriceIncVATSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TradePriceIncVATSource.Visible = False
        '
        'RetailPriceExVATSource
        '
        Me.RetailPriceExVATSource.DataPropertyName = "RetailPriceExVATSource"
        Me.RetailPriceExVATSource.HeaderText = "RetailPriceExVATSource"
        Me.RetailPriceExVATSource.Name = "RetailPriceExVATSource"
        Me.RetailPriceExVATSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.RetailPriceExVATSource.Visible = False
        '
        'TradePriceExVATSource
        '
        Me.TradePriceExVATSource.DataPropertyName = "TradePriceExVATSource"
        Me.TradePriceExVATSource.HeaderText = "TradePriceExVATSource"
        Me.TradePriceExVATSource.Name = "TradePriceExVATSource"
        Me.TradePriceExVATSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TradePriceExVATSource.Visible = False
        '
        'TradePriceExVAT
        '
        Me.TradePriceExVAT.DataPropertyName = "TradePriceExVAT"
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.TradePriceExVAT.DefaultCellStyle = DataGridViewCellStyle39
        Me.TradePriceExVAT.HeaderText = "Trade Price Ex Tax"
        Me.TradePriceExVAT.MinimumWidth = 25
        Me.TradePriceExVAT.Name = "TradePriceExVAT"
        Me.TradePriceExVAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TradePriceIncVAT
        '
        Me.TradePriceIncVAT.DataPropertyName = "TradePriceIncVAT"
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.TradePriceIncVAT.DefaultCellStyle = DataGridViewCellStyle40
        Me.TradePriceIncVAT.HeaderText = "Trade Price Inc Tax"
        Me.TradePriceIncVAT.MinimumWidth = 25
        Me.TradePriceIncVAT.Name = "TradePriceIncVAT"
        Me.TradePriceIncVAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RetailPriceExVAT
        '
        Me.RetailPriceExVAT.DataPropertyName = "RetailPriceExVAT"
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.RetailPriceExVAT.DefaultCellStyle = DataGridViewCellStyle41
        Me.RetailPriceExVAT.HeaderText = "Retail Price Ex Tax"
        Me.RetailPriceExVAT.MinimumWidth = 25
        Me.RetailPriceExVAT.Name = "RetailPriceExVAT"
        Me.RetailPriceExVAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RetailPriceIncVAT
        '
        Me.RetailPriceIncVAT.DataPropertyName = "RetailPriceIncVAT"
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.RetailPriceIncVAT.DefaultCellStyle = DataGridViewCellStyle42
        Me.RetailPriceIncVAT.HeaderText = "Retail Price Inc Tax"
        Me.RetailPriceIncVAT.MinimumWidth = 25
        Me.RetailPriceIncVAT.Name = "RetailPriceIncVAT"
        Me.RetailPriceIncVAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Condition
        '
        Me.Condition.DataPropertyName = "Condition"
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Condition.DefaultCellStyle = DataGridViewCellStyle43
        Me.Condition.HeaderText = "Condition"
        Me.Condition.Name = "Condition"
        Me.Condition.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ConditionSource
        '
        Me.ConditionSource.DataPropertyName = "ConditionSource"
        Me.ConditionSource.HeaderText = "ConditionSource"
        Me.ConditionSource.Name = "ConditionSource"
        Me.ConditionSource.Visible = False
        '
        'ConditionNotes
        '
        Me.ConditionNotes.DataPropertyName = "ConditionDescription"
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.ConditionNotes.DefaultCellStyle = DataGridViewCellStyle44
        Me.ConditionNotes.HeaderText = "Condition Notes"
        Me.ConditionNotes.Name = "ConditionNotes"
        Me.ConditionNotes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ConditionNotesSource
        '
        Me.ConditionNotesSource.DataPropertyName = "ConditionNotesSource"
        Me.ConditionNotesSource.HeaderText = "ConditionNotesSource"
        Me.ConditionNotesSource.Name = "ConditionNotesSource"
        Me.ConditionNotesSource.Visible = False
        '
        'Tags
        '
        Me.Tags.DataPropertyName = "Tags"
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.Tags.DefaultCellStyle = DataGridViewCellStyle45
        Me.Tags.HeaderText = "Tags"
        Me.Tags.Name = "Tags"
        Me.Tags.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TagsSource
        '
        Me.TagsSource.DataPropertyName = "TagsSource"
        Me.TagsSource.HeaderText = "TagsSource"
        Me.TagsSource.Name = "TagsSource"
        Me.TagsSource.Visible = False
        '
        'frmImportProducts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 458)
        Me.Controls.Add(Me.pnCentreContainer)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(703, 462)
        Me.Name = "frmImportProducts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Products Wizard"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnBrowseForFile.ResumeLayout(False)
        Me.pnBrowseForFile.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnMapColumns.ResumeLayout(False)
        Me.pnMapColumns.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMapColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnCentreContainer.ResumeLayout(False)
        Me.pnPreviewing.ResumeLayout(False)
        CType(Me.dgvPreviewProducts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnDone.ResumeLayout(False)
        Me.tlpFail.ResumeLayout(False)
        Me.pnDoneFailed.ResumeLayout(False)
        Me.pnDoneFailed.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpSuccess.ResumeLayout(False)
        Me.pnDoneOk.ResumeLayout(False)
        Me.pnDoneOk.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
