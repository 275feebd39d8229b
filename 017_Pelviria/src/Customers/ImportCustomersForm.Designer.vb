Namespace Customers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportCustomersForm
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportCustomersForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cbSelectAll = New System.Windows.Forms.CheckBox()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.pnBrowseForFile = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.pnMapColumns = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgvMapColumns = New System.Windows.Forms.DataGridView()
        Me.pnCentreContainer = New System.Windows.Forms.Panel()
        Me.pnPreviewing = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dgvPreviewCustomers = New System.Windows.Forms.DataGridView()
        Me.pnDone = New System.Windows.Forms.Panel()
        Me.pnDoneOk = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.pnDoneFailed = New System.Windows.Forms.Panel()
        Me.txtDoneFailed = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.IdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DestinationColumnName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Import = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ImportStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Title = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FirstName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Surname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.JobTitle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Department = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Company = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Address1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Address2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Address3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Town = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.County = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Postcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Country = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WorkTel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HomeTel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MobileTel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OtherTel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FaxNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Email = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NotesDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SubscribeToNewsletter = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TradeAccount = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CreditLimit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelTitle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelFirstname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelSurname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelJobTitle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelDepartment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelCompany = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelAddress1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelAddress2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelAddress3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelTown = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelCounty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelPostcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelTelephone = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DelEmail = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ActiveDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CustomerIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DefaultPaymentTermsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CUSTOMERNAMEDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CONTACTNAMEDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CONTACTFAXDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HISTORYDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PAYMENTTERMSDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CustomerNoDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DiscountPercentage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.pnBrowseForFile.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnMapColumns.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMapColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnCentreContainer.SuspendLayout()
        Me.pnPreviewing.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPreviewCustomers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnDone.SuspendLayout()
        Me.pnDoneOk.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnDoneFailed.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.Panel1.Size = New System.Drawing.Size(587, 85)
        Me.Panel1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(100, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Import Customers Wizard"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(100, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(459, 33)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "This wizard will guide you through the process of importing customers to Pelviria f" & _
    "rom a Comma Separated Value (CSV) file."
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
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cbSelectAll)
        Me.Panel2.Controls.Add(Me.btnBack)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnNext)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 399)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(587, 35)
        Me.Panel2.TabIndex = 9
        '
        'cbSelectAll
        '
        Me.cbSelectAll.AutoSize = True
        Me.cbSelectAll.Location = New System.Drawing.Point(20, 6)
        Me.cbSelectAll.Name = "cbSelectAll"
        Me.cbSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.cbSelectAll.TabIndex = 8
        Me.cbSelectAll.Text = "Select All"
        Me.cbSelectAll.UseVisualStyleBackColor = True
        Me.cbSelectAll.Visible = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Enabled = False
        Me.btnBack.Location = New System.Drawing.Point(343, 6)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 7
        Me.btnBack.Text = "<< &Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(505, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Enabled = False
        Me.btnNext.Location = New System.Drawing.Point(424, 6)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 6
        Me.btnNext.Text = "&Next >>"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'pnBrowseForFile
        '
        Me.pnBrowseForFile.Controls.Add(Me.Label4)
        Me.pnBrowseForFile.Controls.Add(Me.PictureBox2)
        Me.pnBrowseForFile.Controls.Add(Me.btnBrowse)
        Me.pnBrowseForFile.Controls.Add(Me.txtFilePath)
        Me.pnBrowseForFile.Controls.Add(Me.Label3)
        Me.pnBrowseForFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnBrowseForFile.Location = New System.Drawing.Point(0, 0)
        Me.pnBrowseForFile.Name = "pnBrowseForFile"
        Me.pnBrowseForFile.Size = New System.Drawing.Size(587, 314)
        Me.pnBrowseForFile.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(139, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(417, 88)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Please select the CSV file that you would like to import." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note: The first line of the f" & _
    "ile must contain the names of the column headers that are being imported."
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(32, 48)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(78, 76)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(481, 183)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "&Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtFilePath
        '
        Me.txtFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath.Location = New System.Drawing.Point(139, 186)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(333, 20)
        Me.txtFilePath.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(136, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Select File for Import"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "csv"
        Me.OpenFileDialog1.Filter = "CSV Files|*.csv"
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
        Me.pnMapColumns.Size = New System.Drawing.Size(587, 314)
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
        Me.Label6.Size = New System.Drawing.Size(428, 59)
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
        Me.dgvMapColumns.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdDataGridViewTextBoxColumn, Me.ColumnNameDataGridViewTextBoxColumn, Me.DestinationColumnName})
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
        Me.dgvMapColumns.Name = "dgvMapColumns"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMapColumns.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvMapColumns.RowHeadersVisible = False
        Me.dgvMapColumns.Size = New System.Drawing.Size(580, 211)
        Me.dgvMapColumns.TabIndex = 0
        '
        'pnCentreContainer
        '
        Me.pnCentreContainer.Controls.Add(Me.pnPreviewing)
        Me.pnCentreContainer.Controls.Add(Me.pnMapColumns)
        Me.pnCentreContainer.Controls.Add(Me.pnBrowseForFile)
        Me.pnCentreContainer.Controls.Add(Me.pnDone)
        Me.pnCentreContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnCentreContainer.Location = New System.Drawing.Point(0, 85)
        Me.pnCentreContainer.Name = "pnCentreContainer"
        Me.pnCentreContainer.Size = New System.Drawing.Size(587, 314)
        Me.pnCentreContainer.TabIndex = 12
        '
        'pnPreviewing
        '
        Me.pnPreviewing.Controls.Add(Me.PictureBox4)
        Me.pnPreviewing.Controls.Add(Me.Label7)
        Me.pnPreviewing.Controls.Add(Me.Label9)
        Me.pnPreviewing.Controls.Add(Me.dgvPreviewCustomers)
        Me.pnPreviewing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnPreviewing.Location = New System.Drawing.Point(0, 0)
        Me.pnPreviewing.Name = "pnPreviewing"
        Me.pnPreviewing.Size = New System.Drawing.Size(587, 314)
        Me.pnPreviewing.TabIndex = 12
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(42, 7)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(68, 71)
        Me.PictureBox4.TabIndex = 6
        Me.PictureBox4.TabStop = False
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Location = New System.Drawing.Point(131, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(444, 59)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(131, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(163, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Preview Data Before Import"
        '
        'dgvPreviewCustomers
        '
        Me.dgvPreviewCustomers.AllowUserToAddRows = False
        Me.dgvPreviewCustomers.AllowUserToDeleteRows = False
        Me.dgvPreviewCustomers.AllowUserToResizeRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvPreviewCustomers.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvPreviewCustomers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPreviewCustomers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvPreviewCustomers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPreviewCustomers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Import, Me.ImportStatus, Me.Title, Me.FirstName, Me.Surname, Me.JobTitle, Me.Department, Me.Company, Me.Address1, Me.Address2, Me.Address3, Me.Town, Me.County, Me.Postcode, Me.Country, Me.WorkTel, Me.HomeTel, Me.MobileTel, Me.OtherTel, Me.FaxNo, Me.Email, Me.NotesDataGridViewTextBoxColumn, Me.SubscribeToNewsletter, Me.TradeAccount, Me.CreditLimit, Me.DelTitle, Me.DelFirstname, Me.DelSurname, Me.DelJobTitle, Me.DelDepartment, Me.DelCompany, Me.DelAddress1, Me.DelAddress2, Me.DelAddress3, Me.DelTown, Me.DelCounty, Me.DelPostcode, Me.DelTelephone, Me.DelEmail, Me.ActiveDataGridViewCheckBoxColumn, Me.CustomerIdDataGridViewTextBoxColumn, Me.DefaultPaymentTermsDataGridViewTextBoxColumn, Me.CUSTOMERNAMEDataGridViewTextBoxColumn, Me.CONTACTNAMEDataGridViewTextBoxColumn, Me.CONTACTFAXDataGridViewTextBoxColumn, Me.HISTORYDataGridViewTextBoxColumn, Me.PAYMENTTERMSDataGridViewTextBoxColumn, Me.CustomerNoDataGridViewTextBoxColumn, Me.DiscountPercentage})
        Me.dgvPreviewCustomers.DataMember = "GetCustomerById"
        Me.dgvPreviewCustomers.Location = New System.Drawing.Point(3, 92)
        Me.dgvPreviewCustomers.MultiSelect = False
        Me.dgvPreviewCustomers.Name = "dgvPreviewCustomers"
        Me.dgvPreviewCustomers.RowHeadersVisible = False
        Me.dgvPreviewCustomers.Size = New System.Drawing.Size(580, 216)
        Me.dgvPreviewCustomers.TabIndex = 1
        '
        'pnDone
        '
        Me.pnDone.Controls.Add(Me.pnDoneOk)
        Me.pnDone.Controls.Add(Me.pnDoneFailed)
        Me.pnDone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnDone.Location = New System.Drawing.Point(0, 0)
        Me.pnDone.Name = "pnDone"
        Me.pnDone.Size = New System.Drawing.Size(587, 314)
        Me.pnDone.TabIndex = 13
        '
        'pnDoneOk
        '
        Me.pnDoneOk.Controls.Add(Me.Label11)
        Me.pnDoneOk.Controls.Add(Me.Label12)
        Me.pnDoneOk.Controls.Add(Me.PictureBox6)
        Me.pnDoneOk.Location = New System.Drawing.Point(77, 35)
        Me.pnDoneOk.Name = "pnDoneOk"
        Me.pnDoneOk.Size = New System.Drawing.Size(422, 230)
        Me.pnDoneOk.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(172, 82)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(227, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Your customer data was successfully imported."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(172, 53)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(138, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Customers Imported Ok"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(72, 51)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(83, 75)
        Me.PictureBox6.TabIndex = 3
        Me.PictureBox6.TabStop = False
        '
        'pnDoneFailed
        '
        Me.pnDoneFailed.Controls.Add(Me.txtDoneFailed)
        Me.pnDoneFailed.Controls.Add(Me.Label10)
        Me.pnDoneFailed.Controls.Add(Me.Label8)
        Me.pnDoneFailed.Controls.Add(Me.PictureBox5)
        Me.pnDoneFailed.Location = New System.Drawing.Point(42, 48)
        Me.pnDoneFailed.Name = "pnDoneFailed"
        Me.pnDoneFailed.Size = New System.Drawing.Size(309, 242)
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
        Me.Label10.Location = New System.Drawing.Point(142, 90)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(316, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "There was an error whilst attempting to import your customer data."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(142, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Customer Import Failed"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(42, 59)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(83, 75)
        Me.PictureBox5.TabIndex = 0
        Me.PictureBox5.TabStop = False
        '
        'IdDataGridViewTextBoxColumn
        '
        Me.IdDataGridViewTextBoxColumn.DataPropertyName = "Id"
        Me.IdDataGridViewTextBoxColumn.HeaderText = "Id"
        Me.IdDataGridViewTextBoxColumn.Name = "IdDataGridViewTextBoxColumn"
        Me.IdDataGridViewTextBoxColumn.Visible = False
        Me.IdDataGridViewTextBoxColumn.Width = 45
        '
        'ColumnNameDataGridViewTextBoxColumn
        '
        Me.ColumnNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColumnNameDataGridViewTextBoxColumn.DataPropertyName = "ColumnName"
        Me.ColumnNameDataGridViewTextBoxColumn.HeaderText = "Imported Column Name"
        Me.ColumnNameDataGridViewTextBoxColumn.Name = "ColumnNameDataGridViewTextBoxColumn"
        Me.ColumnNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.ColumnNameDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DestinationColumnName
        '
        Me.DestinationColumnName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DestinationColumnName.DataPropertyName = "DestinationColumnName"
        Me.DestinationColumnName.HeaderText = "Map to Pelviria Column"
        Me.DestinationColumnName.Items.AddRange(New Object() {"", "Title", "First Name", "Surname", "Job Title", "Department", "Company Name", "Address 1", "Address 2", "Address 3", "Town", "County", "Postcode", "Country", "Work Tel", "Home Tel", "Mobile", "Other Tel", "Fax", "Email", "Web Address", "Notes", "Subscribe to Newsletter", "Has Trade Account", "Credit Limit", "Delivery Title", "Delivery First Name", "Delivery Surname", "Delivery Job Title", "Delivery Department", "Delivery Company Name", "Delivery Address 1", "Delivery Address 2", "Delivery Address 3", "Delivery Town", "Delivery County", "Delivery Postcode", "Delivery Telephone", "Delivery Email", "Discount Percentage"})
        Me.DestinationColumnName.Name = "DestinationColumnName"
        Me.DestinationColumnName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Import
        '
        Me.Import.Frozen = True
        Me.Import.HeaderText = "Import"
        Me.Import.Name = "Import"
        Me.Import.Width = 45
        '
        'ImportStatus
        '
        Me.ImportStatus.Frozen = True
        Me.ImportStatus.HeaderText = "Import Status"
        Me.ImportStatus.Name = "ImportStatus"
        Me.ImportStatus.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ImportStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Title
        '
        Me.Title.DataPropertyName = "Title"
        Me.Title.HeaderText = "Title"
        Me.Title.Name = "Title"
        Me.Title.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Title.Width = 50
        '
        'FirstName
        '
        Me.FirstName.DataPropertyName = "FirstName"
        Me.FirstName.HeaderText = "First Name"
        Me.FirstName.Name = "FirstName"
        Me.FirstName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Surname
        '
        Me.Surname.DataPropertyName = "Surname"
        Me.Surname.HeaderText = "Surname"
        Me.Surname.Name = "Surname"
        Me.Surname.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'JobTitle
        '
        Me.JobTitle.DataPropertyName = "JobTitle"
        Me.JobTitle.HeaderText = "Job Title"
        Me.JobTitle.Name = "JobTitle"
        Me.JobTitle.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Department
        '
        Me.Department.DataPropertyName = "Department"
        Me.Department.HeaderText = "Department"
        Me.Department.Name = "Department"
        Me.Department.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Company
        '
        Me.Company.DataPropertyName = "Company"
        Me.Company.HeaderText = "Company Name"
        Me.Company.Name = "Company"
        Me.Company.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Company.Width = 150
        '
        'Address1
        '
        Me.Address1.DataPropertyName = "Address1"
        Me.Address1.HeaderText = "Address 1"
        Me.Address1.Name = "Address1"
        Me.Address1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Address2
        '
        Me.Address2.DataPropertyName = "Address2"
        Me.Address2.HeaderText = "Address 2"
        Me.Address2.Name = "Address2"
        Me.Address2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Address3
        '
        Me.Address3.DataPropertyName = "Address3"
        Me.Address3.HeaderText = "Address 3"
        Me.Address3.Name = "Address3"
        Me.Address3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Town
        '
        Me.Town.DataPropertyName = "Town"
        Me.Town.HeaderText = "Town"
        Me.Town.Name = "Town"
        Me.Town.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'County
        '
        Me.County.DataPropertyName = "County"
        Me.County.HeaderText = "County"
        Me.County.Name = "County"
        Me.County.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Postcode
        '
        Me.Postcode.DataPropertyName = "Postcode"
        Me.Postcode.HeaderText = "Postcode"
        Me.Postcode.Name = "Postcode"
        Me.Postcode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Country
        '
        Me.Country.DataPropertyName = "Country"
        Me.Country.HeaderText = "Country"
        Me.Country.Name = "Country"
        Me.Country.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'WorkTel
        '
        Me.WorkTel.DataPropertyName = "WorkTel"
        Me.WorkTel.HeaderText = "Work Tel."
        Me.WorkTel.Name = "WorkTel"
        Me.WorkTel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'HomeTel
        '
        Me.HomeTel.DataPropertyName = "HomeTel"
        Me.HomeTel.HeaderText = "Home Tel."
        Me.HomeTel.Name = "HomeTel"
        Me.HomeTel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'MobileTel
        '
        Me.MobileTel.DataPropertyName = "MobileTel"
        Me.MobileTel.HeaderText = "Mobile"
        Me.MobileTel.Name = "MobileTel"
        Me.MobileTel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'OtherTel
        '
        Me.OtherTel.DataPropertyName = "OtherTel"
        Me.OtherTel.HeaderText = "Other Tel."
        Me.OtherTel.Name = "OtherTel"
        Me.OtherTel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FaxNo
        '
        Me.FaxNo.DataPropertyName = "FaxNo"
        Me.FaxNo.HeaderText = "Fax"
        Me.FaxNo.Name = "FaxNo"
        Me.FaxNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Email
        '
        Me.Email.DataPropertyName = "Email"
        Me.Email.HeaderText = "Email"
        Me.Email.Name = "Email"
        Me.Email.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'NotesDataGridViewTextBoxColumn
        '
        Me.NotesDataGridViewTextBoxColumn.DataPropertyName = "Notes"
        Me.NotesDataGridViewTextBoxColumn.HeaderText = "Notes"
        Me.NotesDataGridViewTextBoxColumn.Name = "NotesDataGridViewTextBoxColumn"
        Me.NotesDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SubscribeToNewsletter
        '
        Me.SubscribeToNewsletter.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.SubscribeToNewsletter.DataPropertyName = "SubscribeToNewsletter"
        Me.SubscribeToNewsletter.HeaderText = "Subscribe to Newsletter"
        Me.SubscribeToNewsletter.Name = "SubscribeToNewsletter"
        Me.SubscribeToNewsletter.Width = 125
        '
        'TradeAccount
        '
        Me.TradeAccount.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.TradeAccount.DataPropertyName = "TradeAccount"
        Me.TradeAccount.HeaderText = "Has Trade Account"
        Me.TradeAccount.Name = "TradeAccount"
        Me.TradeAccount.Width = 106
        '
        'CreditLimit
        '
        Me.CreditLimit.DataPropertyName = "CreditLimit"
        Me.CreditLimit.HeaderText = "Credit Limit"
        Me.CreditLimit.Name = "CreditLimit"
        Me.CreditLimit.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DelTitle
        '
        Me.DelTitle.DataPropertyName = "DelTitle"
        Me.DelTitle.HeaderText = "Delivery Title"
        Me.DelTitle.Name = "DelTitle"
        Me.DelTitle.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DelFirstname
        '
        Me.DelFirstname.DataPropertyName = "DelFirstname"
        Me.DelFirstname.HeaderText = "Delivery First Name"
        Me.DelFirstname.Name = "DelFirstname"
        Me.DelFirstname.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DelFirstname.Width = 150
        '
        'DelSurname
        '
        Me.DelSurname.DataPropertyName = "DelSurname"
        Me.DelSurname.HeaderText = "Delivery Surname"
        Me.DelSurname.Name = "DelSurname"
        Me.DelSurname.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DelJobTitle
        '
        Me.DelJobTitle.DataPropertyName = "DelJobTitle"
        Me.DelJobTitle.HeaderText = "Delivery Job Title"
        Me.DelJobTitle.Name = "DelJobTitle"
        Me.DelJobTitle.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DelDepartment
        '
        Me.DelDepartment.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DelDepartment.DataPropertyName = "DelDepartment"
        Me.DelDepartment.HeaderText = "Delivery Department"
        Me.DelDepartment.Name = "DelDepartment"
        Me.DelDepartment.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DelDepartment.Width = 109
        '
        'DelCompany
        '
        Me.DelCompany.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DelCompany.DataPropertyName = "DelCompany"
        Me.DelCompany.HeaderText = "Delivery Company Name"
        Me.DelCompany.Name = "DelCompany"
        Me.DelCompany.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DelCompany.Width = 129
        '
        'DelAddress1
        '
        Me.DelAddress1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DelAddress1.DataPropertyName = "DelAddress1"
        Me.DelAddress1.HeaderText = "Delivery  Address 1"
        Me.DelAddress1.Name = "DelAddress1"
        Me.DelAddress1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DelAddress1.Width = 104
        '
        'DelAddress2
        '
        Me.DelAddress2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DelAddress2.DataPropertyName = "DelAddress2"
        Me.DelAddress2.HeaderText = "Delivery  Address 2"
        Me.DelAddress2.Name = "DelAddress2"
        Me.DelAddress2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DelAddress2.Width = 104
        '
        'DelAddress3
        '
        Me.DelAddress3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DelAddress3.DataPropertyName = "DelAddress3"
        Me.DelAddress3.HeaderText = "Delivery Address 3"
        Me.DelAddress3.Name = "DelAddress3"
        Me.DelAddress3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DelAddress3.Width = 101
        '
        'DelTown
        '
        Me.DelTown.DataPropertyName = "DelTown"
        Me.DelTown.HeaderText = "Delivery Town"
        Me.DelTown.Name = "DelTown"
        Me.DelTown.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DelCounty
        '
        Me.DelCounty.DataPropertyName = "DelCounty"
        Me.DelCounty.HeaderText = "Delivery County"
        Me.DelCounty.Name = "DelCounty"
        Me.DelCounty.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DelPostcode
        '
        Me.DelPostcode.DataPropertyName = "DelPostcode"
        Me.DelPostcode.HeaderText = "Delivery Postcode"
        Me.DelPostcode.Name = "DelPostcode"
        Me.DelPostcode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DelTelephone
        '
        Me.DelTelephone.DataPropertyName = "DelTelephone"
        Me.DelTelephone.HeaderText = "Delivery Telephone"
        Me.DelTelephone.Name = "DelTelephone"
        Me.DelTelephone.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DelEmail
        '
        Me.DelEmail.DataPropertyName = "DelEmail"
        Me.DelEmail.HeaderText = "Delivery Email"
        Me.DelEmail.Name = "DelEmail"
        Me.DelEmail.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ActiveDataGridViewCheckBoxColumn
        '
        Me.ActiveDataGridViewCheckBoxColumn.DataPropertyName = "Active"
        Me.ActiveDataGridViewCheckBoxColumn.HeaderText = "Active"
        Me.ActiveDataGridViewCheckBoxColumn.Name = "ActiveDataGridViewCheckBoxColumn"
        Me.ActiveDataGridViewCheckBoxColumn.Visible = False
        '
        'CustomerIdDataGridViewTextBoxColumn
        '
        Me.CustomerIdDataGridViewTextBoxColumn.DataPropertyName = "CustomerId"
        Me.CustomerIdDataGridViewTextBoxColumn.HeaderText = "CustomerId"
        Me.CustomerIdDataGridViewTextBoxColumn.Name = "CustomerIdDataGridViewTextBoxColumn"
        Me.CustomerIdDataGridViewTextBoxColumn.ReadOnly = True
        Me.CustomerIdDataGridViewTextBoxColumn.Visible = False
        '
        'DefaultPaymentTermsDataGridViewTextBoxColumn
        '
        Me.DefaultPaymentTermsDataGridViewTextBoxColumn.DataPropertyName = "DefaultPaymentTerms"
        Me.DefaultPaymentTermsDataGridViewTextBoxColumn.HeaderText = "DefaultPaymentTerms"
        Me.DefaultPaymentTermsDataGridViewTextBoxColumn.Name = "DefaultPaymentTermsDataGridViewTextBoxColumn"
        Me.DefaultPaymentTermsDataGridViewTextBoxColumn.Visible = False
        '
        'CUSTOMERNAMEDataGridViewTextBoxColumn
        '
        Me.CUSTOMERNAMEDataGridViewTextBoxColumn.DataPropertyName = "CUSTOMER_NAME"
        Me.CUSTOMERNAMEDataGridViewTextBoxColumn.HeaderText = "CUSTOMER_NAME"
        Me.CUSTOMERNAMEDataGridViewTextBoxColumn.Name = "CUSTOMERNAMEDataGridViewTextBoxColumn"
        Me.CUSTOMERNAMEDataGridViewTextBoxColumn.Visible = False
        '
        'CONTACTNAMEDataGridViewTextBoxColumn
        '
        Me.CONTACTNAMEDataGridViewTextBoxColumn.DataPropertyName = "CONTACT_NAME"
        Me.CONTACTNAMEDataGridViewTextBoxColumn.HeaderText = "CONTACT_NAME"
        Me.CONTACTNAMEDataGridViewTextBoxColumn.Name = "CONTACTNAMEDataGridViewTextBoxColumn"
        Me.CONTACTNAMEDataGridViewTextBoxColumn.Visible = False
        '
        'CONTACTFAXDataGridViewTextBoxColumn
        '
        Me.CONTACTFAXDataGridViewTextBoxColumn.DataPropertyName = "CONTACT_FAX"
        Me.CONTACTFAXDataGridViewTextBoxColumn.HeaderText = "CONTACT_FAX"
        Me.CONTACTFAXDataGridViewTextBoxColumn.Name = "CONTACTFAXDataGridViewTextBoxColumn"
        Me.CONTACTFAXDataGridViewTextBoxColumn.Visible = False
        '
        'HISTORYDataGridViewTextBoxColumn
        '
        Me.HISTORYDataGridViewTextBoxColumn.DataPropertyName = "HISTORY"
        Me.HISTORYDataGridViewTextBoxColumn.HeaderText = "HISTORY"
        Me.HISTORYDataGridViewTextBoxColumn.Name = "HISTORYDataGridViewTextBoxColumn"
        Me.HISTORYDataGridViewTextBoxColumn.Visible = False
        '
        'PAYMENTTERMSDataGridViewTextBoxColumn
        '
        Me.PAYMENTTERMSDataGridViewTextBoxColumn.DataPropertyName = "PAYMENT_TERMS"
        Me.PAYMENTTERMSDataGridViewTextBoxColumn.HeaderText = "PAYMENT_TERMS"
        Me.PAYMENTTERMSDataGridViewTextBoxColumn.Name = "PAYMENTTERMSDataGridViewTextBoxColumn"
        Me.PAYMENTTERMSDataGridViewTextBoxColumn.Visible = False
        '
        'CustomerNoDataGridViewTextBoxColumn
        '
        Me.CustomerNoDataGridViewTextBoxColumn.DataPropertyName = "CustomerNo"
        Me.CustomerNoDataGridViewTextBoxColumn.HeaderText = "Cust. No."
        Me.CustomerNoDataGridViewTextBoxColumn.Name = "CustomerNoDataGridViewTextBoxColumn"
        Me.CustomerNoDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CustomerNoDataGridViewTextBoxColumn.Visible = False
        Me.CustomerNoDataGridViewTextBoxColumn.Width = 75
        '
        'DiscountPercentage
        '
        Me.DiscountPercentage.DataPropertyName = "DiscountPercentage"
        Me.DiscountPercentage.HeaderText = "Discount Percentage"
        Me.DiscountPercentage.Name = "DiscountPercentage"
        Me.DiscountPercentage.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ImportCustomersForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 434)
        Me.Controls.Add(Me.pnCentreContainer)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(603, 462)
        Me.Name = "ImportCustomersForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Customers Wizard"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnBrowseForFile.ResumeLayout(False)
        Me.pnBrowseForFile.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnMapColumns.ResumeLayout(False)
        Me.pnMapColumns.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMapColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnCentreContainer.ResumeLayout(False)
        Me.pnPreviewing.ResumeLayout(False)
        Me.pnPreviewing.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPreviewCustomers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnDone.ResumeLayout(False)
        Me.pnDoneOk.ResumeLayout(False)
        Me.pnDoneOk.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnDoneFailed.ResumeLayout(False)
        Me.pnDoneFailed.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents pnBrowseForFile As System.Windows.Forms.Panel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnMapColumns As System.Windows.Forms.Panel
    Friend WithEvents dgvMapColumns As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents pnCentreContainer As System.Windows.Forms.Panel
    Friend WithEvents pnPreviewing As System.Windows.Forms.Panel
    Friend WithEvents pnDone As System.Windows.Forms.Panel
    Friend WithEvents dgvPreviewCustomers As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pnDoneFailed As System.Windows.Forms.Panel
    Friend WithEvents txtDoneFailed As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents pnDoneOk As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents TitleDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIRSTNAMEDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SurnameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents JOBTITLEDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DepartmentDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CompanyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ADDRESS1DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ADDRESS2DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ADDRESS3DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TownDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CountyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents POSTCODEDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CountryDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TELNODataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CONTACTTELDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TELNO2DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TELNO3DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FAXNODataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CONTACTEMAILDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EMAILNEWSDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TradeAccountDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CreditLimitDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelTitleDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelFirstnameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelSurnameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelJobTitleDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelDepartmentDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelCompanyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelAddress1DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelAddress2DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelAddress3DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelTownDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelCountyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelPostcodeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelTelephoneDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelEmailDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cbSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents IdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DestinationColumnName As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Import As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ImportStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Title As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FirstName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Surname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents JobTitle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Department As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Company As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Address3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Town As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents County As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Postcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Country As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WorkTel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HomeTel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MobileTel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OtherTel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FaxNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Email As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NotesDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SubscribeToNewsletter As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TradeAccount As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CreditLimit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelTitle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelFirstname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelSurname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelJobTitle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelDepartment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelCompany As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelAddress1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelAddress2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelAddress3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelTown As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelCounty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelPostcode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelTelephone As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DelEmail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ActiveDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CustomerIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DefaultPaymentTermsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CUSTOMERNAMEDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CONTACTNAMEDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CONTACTFAXDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HISTORYDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PAYMENTTERMSDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CustomerNoDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DiscountPercentage As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
