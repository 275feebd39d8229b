<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportAllTransactions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportAllTransactions))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblTotalRecords = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbShowVatBreakdown = New System.Windows.Forms.ToolStripButton()
        Me.btnShowNominalBreakdown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReconciledOnly = New System.Windows.Forms.ToolStripButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateOrderedDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TypeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OurRefDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransactionTypeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransactionTypeId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NetTotalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VatTotalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrossTotalDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaidInFullDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateInvoicedDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DatePaymentDueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentTermsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SupplierRefDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.InvoicedDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DatePaidInFullDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BlankColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OurRef = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentInDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentOutDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentVATDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentMethodDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentAccount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransactionType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentTransactionRefDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentReconciledDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentCommentsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PaymentId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SortOrder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Panel1.Size = New System.Drawing.Size(793, 85)
        Me.Panel1.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(100, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Export All Transactions"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(100, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(665, 39)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = resources.GetString("Label1.Text")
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
        Me.Panel2.Controls.Add(Me.lblTotalRecords)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnOk)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 522)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(793, 35)
        Me.Panel2.TabIndex = 11
        '
        'lblTotalRecords
        '
        Me.lblTotalRecords.AutoSize = True
        Me.lblTotalRecords.Location = New System.Drawing.Point(13, 10)
        Me.lblTotalRecords.Name = "lblTotalRecords"
        Me.lblTotalRecords.Size = New System.Drawing.Size(16, 13)
        Me.lblTotalRecords.TabIndex = 7
        Me.lblTotalRecords.Text = "..."
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(711, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(630, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "&Export"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.Filter = "CSV Files|*.csv"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripButton1, Me.ToolStripSeparator1, Me.tsbShowVatBreakdown, Me.btnShowNominalBreakdown, Me.ToolStripSeparator2, Me.btnReconciledOnly})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 85)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(793, 25)
        Me.ToolStrip1.TabIndex = 40
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(155, 22)
        Me.ToolStripLabel1.Text = "Export transactions between"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(27, 22)
        Me.ToolStripLabel2.Text = "and"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.RightToLeftAutoMirrorImage = True
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "Apply date selection..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbShowVatBreakdown
        '
        Me.tsbShowVatBreakdown.CheckOnClick = True
        Me.tsbShowVatBreakdown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowVatBreakdown.Image = CType(resources.GetObject("tsbShowVatBreakdown.Image"), System.Drawing.Image)
        Me.tsbShowVatBreakdown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowVatBreakdown.Name = "tsbShowVatBreakdown"
        Me.tsbShowVatBreakdown.Size = New System.Drawing.Size(23, 22)
        Me.tsbShowVatBreakdown.Text = "ToolStripButton1"
        Me.tsbShowVatBreakdown.ToolTipText = "Show/hide {0} breakdown"
        '
        'btnShowNominalBreakdown
        '
        Me.btnShowNominalBreakdown.CheckOnClick = True
        Me.btnShowNominalBreakdown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowNominalBreakdown.Image = CType(resources.GetObject("btnShowNominalBreakdown.Image"), System.Drawing.Image)
        Me.btnShowNominalBreakdown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowNominalBreakdown.Name = "btnShowNominalBreakdown"
        Me.btnShowNominalBreakdown.Size = New System.Drawing.Size(23, 22)
        Me.btnShowNominalBreakdown.Text = "ToolStripButton1"
        Me.btnShowNominalBreakdown.ToolTipText = "Show/hide nominal breakdown"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnReconciledOnly
        '
        Me.btnReconciledOnly.CheckOnClick = True
        Me.btnReconciledOnly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReconciledOnly.Image = CType(resources.GetObject("btnReconciledOnly.Image"), System.Drawing.Image)
        Me.btnReconciledOnly.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReconciledOnly.Name = "btnReconciledOnly"
        Me.btnReconciledOnly.Size = New System.Drawing.Size(23, 22)
        Me.btnReconciledOnly.Text = "Show only reconciled transactions..."
        Me.btnReconciledOnly.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IDDataGridViewTextBoxColumn, Me.DateOrderedDataGridViewTextBoxColumn, Me.TypeDataGridViewTextBoxColumn, Me.OurRefDataGridViewTextBoxColumn, Me.DescriptionDataGridViewTextBoxColumn, Me.TransactionTypeDataGridViewTextBoxColumn, Me.TransactionTypeId, Me.NetTotalDataGridViewTextBoxColumn, Me.VatTotalDataGridViewTextBoxColumn, Me.GrossTotalDataGridViewTextBoxColumn, Me.PaidInFullDataGridViewTextBoxColumn, Me.DateInvoicedDataGridViewTextBoxColumn, Me.DatePaymentDueDataGridViewTextBoxColumn, Me.PaymentTermsDataGridViewTextBoxColumn, Me.SupplierRefDataGridViewTextBoxColumn, Me.StatusDataGridViewTextBoxColumn, Me.InvoicedDataGridViewTextBoxColumn, Me.DatePaidInFullDataGridViewTextBoxColumn, Me.BlankColumn, Me.PaymentDateDataGridViewTextBoxColumn, Me.OurRef, Me.Description, Me.PaymentInDataGridViewTextBoxColumn, Me.PaymentOutDataGridViewTextBoxColumn, Me.PaymentVATDataGridViewTextBoxColumn, Me.PaymentMethodDataGridViewTextBoxColumn, Me.PaymentAccount, Me.TransactionType, Me.PaymentTransactionRefDataGridViewTextBoxColumn, Me.PaymentReconciledDataGridViewTextBoxColumn, Me.PaymentCommentsDataGridViewTextBoxColumn, Me.PaymentId, Me.SortOrder})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 114)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(769, 391)
        Me.DataGridView1.TabIndex = 38
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        '
        'DateOrderedDataGridViewTextBoxColumn
        '
        Me.DateOrderedDataGridViewTextBoxColumn.DataPropertyName = "DateOrdered"
        DataGridViewCellStyle1.Format = "d"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.DateOrderedDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.DateOrderedDataGridViewTextBoxColumn.HeaderText = "Date Ordered"
        Me.DateOrderedDataGridViewTextBoxColumn.Name = "DateOrderedDataGridViewTextBoxColumn"
        Me.DateOrderedDataGridViewTextBoxColumn.Width = 75
        '
        'TypeDataGridViewTextBoxColumn
        '
        Me.TypeDataGridViewTextBoxColumn.DataPropertyName = "Type"
        Me.TypeDataGridViewTextBoxColumn.HeaderText = "Type"
        Me.TypeDataGridViewTextBoxColumn.Name = "TypeDataGridViewTextBoxColumn"
        Me.TypeDataGridViewTextBoxColumn.Width = 70
        '
        'OurRefDataGridViewTextBoxColumn
        '
        Me.OurRefDataGridViewTextBoxColumn.DataPropertyName = "OurRef"
        Me.OurRefDataGridViewTextBoxColumn.HeaderText = "Our Ref."
        Me.OurRefDataGridViewTextBoxColumn.Name = "OurRefDataGridViewTextBoxColumn"
        Me.OurRefDataGridViewTextBoxColumn.Width = 60
        '
        'DescriptionDataGridViewTextBoxColumn
        '
        Me.DescriptionDataGridViewTextBoxColumn.DataPropertyName = "Description"
        Me.DescriptionDataGridViewTextBoxColumn.HeaderText = "Description"
        Me.DescriptionDataGridViewTextBoxColumn.Name = "DescriptionDataGridViewTextBoxColumn"
        Me.DescriptionDataGridViewTextBoxColumn.Width = 120
        '
        'TransactionTypeDataGridViewTextBoxColumn
        '
        Me.TransactionTypeDataGridViewTextBoxColumn.DataPropertyName = "TransactionType"
        Me.TransactionTypeDataGridViewTextBoxColumn.HeaderText = "Transaction Type"
        Me.TransactionTypeDataGridViewTextBoxColumn.Name = "TransactionTypeDataGridViewTextBoxColumn"
        '
        'TransactionTypeId
        '
        Me.TransactionTypeId.DataPropertyName = "TransactionTypeId"
        Me.TransactionTypeId.HeaderText = "TransactionTypeId"
        Me.TransactionTypeId.Name = "TransactionTypeId"
        Me.TransactionTypeId.ReadOnly = True
        Me.TransactionTypeId.Visible = False
        '
        'NetTotalDataGridViewTextBoxColumn
        '
        Me.NetTotalDataGridViewTextBoxColumn.DataPropertyName = "NetTotal"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "#,##0.00;(#,##0.00)"
        Me.NetTotalDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.NetTotalDataGridViewTextBoxColumn.HeaderText = "Net Total"
        Me.NetTotalDataGridViewTextBoxColumn.Name = "NetTotalDataGridViewTextBoxColumn"
        Me.NetTotalDataGridViewTextBoxColumn.Width = 60
        '
        'VatTotalDataGridViewTextBoxColumn
        '
        Me.VatTotalDataGridViewTextBoxColumn.DataPropertyName = "TaxTotal"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "#,##0.00;(#,##0.00)"
        Me.VatTotalDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle8
        Me.VatTotalDataGridViewTextBoxColumn.HeaderText = "{0} Total"
        Me.VatTotalDataGridViewTextBoxColumn.Name = "VatTotalDataGridViewTextBoxColumn"
        Me.VatTotalDataGridViewTextBoxColumn.Width = 60
        '
        'GrossTotalDataGridViewTextBoxColumn
        '
        Me.GrossTotalDataGridViewTextBoxColumn.DataPropertyName = "GrossTotal"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "#,##0.00;(#,##0.00)"
        Me.GrossTotalDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle9
        Me.GrossTotalDataGridViewTextBoxColumn.HeaderText = "Gross Total"
        Me.GrossTotalDataGridViewTextBoxColumn.Name = "GrossTotalDataGridViewTextBoxColumn"
        Me.GrossTotalDataGridViewTextBoxColumn.Width = 60
        '
        'PaidInFullDataGridViewTextBoxColumn
        '
        Me.PaidInFullDataGridViewTextBoxColumn.DataPropertyName = "PaidInFull"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PaidInFullDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle7
        Me.PaidInFullDataGridViewTextBoxColumn.HeaderText = "Paid in Full"
        Me.PaidInFullDataGridViewTextBoxColumn.Name = "PaidInFullDataGridViewTextBoxColumn"
        Me.PaidInFullDataGridViewTextBoxColumn.Width = 40
        '
        'DateInvoicedDataGridViewTextBoxColumn
        '
        Me.DateInvoicedDataGridViewTextBoxColumn.DataPropertyName = "DateInvoiced"
        DataGridViewCellStyle2.Format = "d"
        Me.DateInvoicedDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.DateInvoicedDataGridViewTextBoxColumn.HeaderText = "Date Invoiced"
        Me.DateInvoicedDataGridViewTextBoxColumn.Name = "DateInvoicedDataGridViewTextBoxColumn"
        Me.DateInvoicedDataGridViewTextBoxColumn.Width = 75
        '
        'DatePaymentDueDataGridViewTextBoxColumn
        '
        Me.DatePaymentDueDataGridViewTextBoxColumn.DataPropertyName = "DatePaymentDue"
        DataGridViewCellStyle3.Format = "d"
        Me.DatePaymentDueDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.DatePaymentDueDataGridViewTextBoxColumn.HeaderText = "Date Payment Due"
        Me.DatePaymentDueDataGridViewTextBoxColumn.Name = "DatePaymentDueDataGridViewTextBoxColumn"
        Me.DatePaymentDueDataGridViewTextBoxColumn.Width = 75
        '
        'PaymentTermsDataGridViewTextBoxColumn
        '
        Me.PaymentTermsDataGridViewTextBoxColumn.DataPropertyName = "PaymentTerms"
        Me.PaymentTermsDataGridViewTextBoxColumn.HeaderText = "Payment Terms"
        Me.PaymentTermsDataGridViewTextBoxColumn.Name = "PaymentTermsDataGridViewTextBoxColumn"
        '
        'SupplierRefDataGridViewTextBoxColumn
        '
        Me.SupplierRefDataGridViewTextBoxColumn.DataPropertyName = "SupplierRef"
        Me.SupplierRefDataGridViewTextBoxColumn.HeaderText = "Supplier Ref"
        Me.SupplierRefDataGridViewTextBoxColumn.Name = "SupplierRefDataGridViewTextBoxColumn"
        Me.SupplierRefDataGridViewTextBoxColumn.Width = 70
        '
        'StatusDataGridViewTextBoxColumn
        '
        Me.StatusDataGridViewTextBoxColumn.DataPropertyName = "Status"
        Me.StatusDataGridViewTextBoxColumn.HeaderText = "Status"
        Me.StatusDataGridViewTextBoxColumn.Name = "StatusDataGridViewTextBoxColumn"
        Me.StatusDataGridViewTextBoxColumn.Width = 80
        '
        'InvoicedDataGridViewTextBoxColumn
        '
        Me.InvoicedDataGridViewTextBoxColumn.DataPropertyName = "Invoiced"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.InvoicedDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle5
        Me.InvoicedDataGridViewTextBoxColumn.HeaderText = "Invoiced"
        Me.InvoicedDataGridViewTextBoxColumn.Name = "InvoicedDataGridViewTextBoxColumn"
        Me.InvoicedDataGridViewTextBoxColumn.Width = 60
        '
        'DatePaidInFullDataGridViewTextBoxColumn
        '
        Me.DatePaidInFullDataGridViewTextBoxColumn.DataPropertyName = "DatePaidInFull"
        DataGridViewCellStyle10.Format = "d"
        Me.DatePaidInFullDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle10
        Me.DatePaidInFullDataGridViewTextBoxColumn.HeaderText = "Date Paid in Full"
        Me.DatePaidInFullDataGridViewTextBoxColumn.Name = "DatePaidInFullDataGridViewTextBoxColumn"
        Me.DatePaidInFullDataGridViewTextBoxColumn.Width = 75
        '
        'BlankColumn
        '
        Me.BlankColumn.HeaderText = ""
        Me.BlankColumn.Name = "BlankColumn"
        Me.BlankColumn.ReadOnly = True
        Me.BlankColumn.Width = 30
        '
        'PaymentDateDataGridViewTextBoxColumn
        '
        Me.PaymentDateDataGridViewTextBoxColumn.DataPropertyName = "PaymentDate"
        DataGridViewCellStyle11.Format = "d"
        Me.PaymentDateDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle11
        Me.PaymentDateDataGridViewTextBoxColumn.HeaderText = "Payment Date"
        Me.PaymentDateDataGridViewTextBoxColumn.Name = "PaymentDateDataGridViewTextBoxColumn"
        Me.PaymentDateDataGridViewTextBoxColumn.Width = 75
        '
        'OurRef
        '
        Me.OurRef.DataPropertyName = "PaymentOurRef"
        Me.OurRef.HeaderText = "Our Ref."
        Me.OurRef.Name = "OurRef"
        Me.OurRef.ReadOnly = True
        Me.OurRef.Width = 60
        '
        'Description
        '
        Me.Description.DataPropertyName = "PaymentDescription"
        Me.Description.HeaderText = "Description"
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        Me.Description.Width = 120
        '
        'PaymentInDataGridViewTextBoxColumn
        '
        Me.PaymentInDataGridViewTextBoxColumn.DataPropertyName = "PaymentIn"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "#,##0.00;(#,##0.00);''"
        Me.PaymentInDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle12
        Me.PaymentInDataGridViewTextBoxColumn.HeaderText = "Payment In"
        Me.PaymentInDataGridViewTextBoxColumn.Name = "PaymentInDataGridViewTextBoxColumn"
        Me.PaymentInDataGridViewTextBoxColumn.Width = 60
        '
        'PaymentOutDataGridViewTextBoxColumn
        '
        Me.PaymentOutDataGridViewTextBoxColumn.DataPropertyName = "PaymentOut"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "#,##0.00;(#,##0.00);''"
        Me.PaymentOutDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle13
        Me.PaymentOutDataGridViewTextBoxColumn.HeaderText = "Payment Out"
        Me.PaymentOutDataGridViewTextBoxColumn.Name = "PaymentOutDataGridViewTextBoxColumn"
        Me.PaymentOutDataGridViewTextBoxColumn.Width = 60
        '
        'PaymentVATDataGridViewTextBoxColumn
        '
        Me.PaymentVATDataGridViewTextBoxColumn.DataPropertyName = "PaymentTax"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Format = "#,##0.0000;(#,##0.0000);''"
        Me.PaymentVATDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle16
        Me.PaymentVATDataGridViewTextBoxColumn.HeaderText = "Payment {0}"
        Me.PaymentVATDataGridViewTextBoxColumn.Name = "PaymentVATDataGridViewTextBoxColumn"
        Me.PaymentVATDataGridViewTextBoxColumn.Width = 60
        '
        'PaymentMethodDataGridViewTextBoxColumn
        '
        Me.PaymentMethodDataGridViewTextBoxColumn.DataPropertyName = "PaymentMethod"
        Me.PaymentMethodDataGridViewTextBoxColumn.HeaderText = "Payment Method"
        Me.PaymentMethodDataGridViewTextBoxColumn.Name = "PaymentMethodDataGridViewTextBoxColumn"
        '
        'PaymentAccount
        '
        Me.PaymentAccount.DataPropertyName = "PaymentAccount"
        Me.PaymentAccount.HeaderText = "Payment Account"
        Me.PaymentAccount.Name = "PaymentAccount"
        Me.PaymentAccount.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'TransactionType
        '
        Me.TransactionType.DataPropertyName = "PaymentTransactionType"
        Me.TransactionType.HeaderText = "Transaction Type"
        Me.TransactionType.Name = "TransactionType"
        Me.TransactionType.ReadOnly = True
        '
        'PaymentTransactionRefDataGridViewTextBoxColumn
        '
        Me.PaymentTransactionRefDataGridViewTextBoxColumn.DataPropertyName = "PaymentTransactionRef"
        Me.PaymentTransactionRefDataGridViewTextBoxColumn.HeaderText = "Payment Transaction Ref"
        Me.PaymentTransactionRefDataGridViewTextBoxColumn.Name = "PaymentTransactionRefDataGridViewTextBoxColumn"
        '
        'PaymentReconciledDataGridViewTextBoxColumn
        '
        Me.PaymentReconciledDataGridViewTextBoxColumn.DataPropertyName = "PaymentReconciled"
        Me.PaymentReconciledDataGridViewTextBoxColumn.HeaderText = "Payment Reconciled"
        Me.PaymentReconciledDataGridViewTextBoxColumn.Name = "PaymentReconciledDataGridViewTextBoxColumn"
        '
        'PaymentCommentsDataGridViewTextBoxColumn
        '
        Me.PaymentCommentsDataGridViewTextBoxColumn.DataPropertyName = "PaymentComments"
        Me.PaymentCommentsDataGridViewTextBoxColumn.HeaderText = "Payment Comments"
        Me.PaymentCommentsDataGridViewTextBoxColumn.Name = "PaymentCommentsDataGridViewTextBoxColumn"
        '
        'PaymentId
        '
        Me.PaymentId.DataPropertyName = "PaymentId"
        Me.PaymentId.HeaderText = "Payment Id"
        Me.PaymentId.Name = "PaymentId"
        '
        'SortOrder
        '
        Me.SortOrder.DataPropertyName = "SortOrder"
        Me.SortOrder.HeaderText = "SortOrder"
        Me.SortOrder.Name = "SortOrder"
        DataGridViewCellStyle3.Format = "d"
        Me.SortOrder.DefaultCellStyle = DataGridViewCellStyle3
        Me.SortOrder.ValueType = GetType(Integer)
        '
        'frmExportAllTransactions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(793, 557)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmExportAllTransactions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export All Transactions"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents lblTotalRecords As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SuplierInvoiceNoDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbShowVatBreakdown As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowNominalBreakdown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReconciledOnly As System.Windows.Forms.ToolStripButton
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateOrderedDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TypeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OurRefDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescriptionDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TransactionTypeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TransactionTypeId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NetTotalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VatTotalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GrossTotalDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaidInFullDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateInvoicedDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DatePaymentDueDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentTermsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SupplierRefDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatusDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents InvoicedDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DatePaidInFullDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BlankColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OurRef As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentInDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentOutDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentVATDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentMethodDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentAccount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TransactionType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentTransactionRefDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentReconciledDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentCommentsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SortOrder As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
