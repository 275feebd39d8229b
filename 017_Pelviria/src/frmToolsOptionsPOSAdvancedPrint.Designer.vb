<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmToolsOptionsPOSAdvancedPrint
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmToolsOptionsPOSAdvancedPrint))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cbTillReceipt = New System.Windows.Forms.CheckBox()
        Me.cbAskWhatToPrint = New System.Windows.Forms.CheckBox()
        Me.cbPrintZReport = New System.Windows.Forms.CheckBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ReportIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReportNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PrintEnabledDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DefaultPrinterNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dsPrinters = New System.Data.DataSet()
        Me.DataTable2 = New System.Data.DataTable()
        Me.DataColumn6 = New System.Data.DataColumn()
        Me.PrintQtyDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dsPrintOptions = New System.Data.DataSet()
        Me.DataTable1 = New System.Data.DataTable()
        Me.DataColumn1 = New System.Data.DataColumn()
        Me.DataColumn2 = New System.Data.DataColumn()
        Me.DataColumn3 = New System.Data.DataColumn()
        Me.DataColumn4 = New System.Data.DataColumn()
        Me.DataColumn5 = New System.Data.DataColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsPrintOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(514, 569)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(433, 569)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "&OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PelviriaHelpButton1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(601, 141)
        Me.Panel1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(129, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(457, 93)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(129, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Advanced POS Print Options"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(22, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(91, 74)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'cbTillReceipt
        '
        Me.cbTillReceipt.AutoSize = True
        Me.cbTillReceipt.ForeColor = System.Drawing.Color.Blue
        Me.cbTillReceipt.Location = New System.Drawing.Point(33, 154)
        Me.cbTillReceipt.Name = "cbTillReceipt"
        Me.cbTillReceipt.Size = New System.Drawing.Size(103, 17)
        Me.cbTillReceipt.TabIndex = 0
        Me.cbTillReceipt.Text = "Print a till receipt"
        Me.cbTillReceipt.UseVisualStyleBackColor = True
        '
        'cbAskWhatToPrint
        '
        Me.cbAskWhatToPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbAskWhatToPrint.AutoSize = True
        Me.cbAskWhatToPrint.ForeColor = System.Drawing.Color.Blue
        Me.cbAskWhatToPrint.Location = New System.Drawing.Point(33, 572)
        Me.cbAskWhatToPrint.Name = "cbAskWhatToPrint"
        Me.cbAskWhatToPrint.Size = New System.Drawing.Size(280, 17)
        Me.cbAskWhatToPrint.TabIndex = 8
        Me.cbAskWhatToPrint.Text = "Ask me what to print when taking payment in the POS"
        Me.cbAskWhatToPrint.UseVisualStyleBackColor = True
        '
        'cbPrintZReport
        '
        Me.cbPrintZReport.AutoSize = True
        Me.cbPrintZReport.ForeColor = System.Drawing.Color.Blue
        Me.cbPrintZReport.Location = New System.Drawing.Point(297, 154)
        Me.cbPrintZReport.Name = "cbPrintZReport"
        Me.cbPrintZReport.Size = New System.Drawing.Size(178, 17)
        Me.cbPrintZReport.TabIndex = 1
        Me.cbPrintZReport.Text = "Print till Z report to receipt printer"
        Me.cbPrintZReport.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightYellow
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ReportIdDataGridViewTextBoxColumn, Me.ReportNameDataGridViewTextBoxColumn, Me.PrintEnabledDataGridViewCheckBoxColumn, Me.DefaultPrinterNameDataGridViewTextBoxColumn, Me.PrintQtyDataGridViewTextBoxColumn})
        Me.DataGridView1.DataMember = "ReportPrintOptions"
        Me.DataGridView1.DataSource = Me.dsPrintOptions
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.Location = New System.Drawing.Point(33, 219)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(533, 323)
        Me.DataGridView1.TabIndex = 11
        '
        'ReportIdDataGridViewTextBoxColumn
        '
        Me.ReportIdDataGridViewTextBoxColumn.DataPropertyName = "ReportId"
        Me.ReportIdDataGridViewTextBoxColumn.HeaderText = "ReportId"
        Me.ReportIdDataGridViewTextBoxColumn.Name = "ReportIdDataGridViewTextBoxColumn"
        Me.ReportIdDataGridViewTextBoxColumn.Visible = False
        '
        'ReportNameDataGridViewTextBoxColumn
        '
        Me.ReportNameDataGridViewTextBoxColumn.DataPropertyName = "ReportName"
        Me.ReportNameDataGridViewTextBoxColumn.HeaderText = "Document Name"
        Me.ReportNameDataGridViewTextBoxColumn.Name = "ReportNameDataGridViewTextBoxColumn"
        Me.ReportNameDataGridViewTextBoxColumn.Width = 150
        '
        'PrintEnabledDataGridViewCheckBoxColumn
        '
        Me.PrintEnabledDataGridViewCheckBoxColumn.DataPropertyName = "PrintEnabled"
        Me.PrintEnabledDataGridViewCheckBoxColumn.HeaderText = "Print"
        Me.PrintEnabledDataGridViewCheckBoxColumn.Name = "PrintEnabledDataGridViewCheckBoxColumn"
        Me.PrintEnabledDataGridViewCheckBoxColumn.Width = 50
        '
        'DefaultPrinterNameDataGridViewTextBoxColumn
        '
        Me.DefaultPrinterNameDataGridViewTextBoxColumn.DataPropertyName = "DefaultPrinterName"
        Me.DefaultPrinterNameDataGridViewTextBoxColumn.DataSource = Me.dsPrinters
        Me.DefaultPrinterNameDataGridViewTextBoxColumn.DisplayMember = "Printers.PrinterName"
        Me.DefaultPrinterNameDataGridViewTextBoxColumn.HeaderText = "Printer"
        Me.DefaultPrinterNameDataGridViewTextBoxColumn.Name = "DefaultPrinterNameDataGridViewTextBoxColumn"
        Me.DefaultPrinterNameDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DefaultPrinterNameDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DefaultPrinterNameDataGridViewTextBoxColumn.Width = 200
        '
        'dsPrinters
        '
        Me.dsPrinters.DataSetName = "NewDataSet"
        Me.dsPrinters.Tables.AddRange(New System.Data.DataTable() {Me.DataTable2})
        '
        'DataTable2
        '
        Me.DataTable2.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn6})
        Me.DataTable2.TableName = "Printers"
        '
        'DataColumn6
        '
        Me.DataColumn6.ColumnName = "PrinterName"
        '
        'PrintQtyDataGridViewTextBoxColumn
        '
        Me.PrintQtyDataGridViewTextBoxColumn.DataPropertyName = "PrintQty"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PrintQtyDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.PrintQtyDataGridViewTextBoxColumn.HeaderText = "Print Qty"
        Me.PrintQtyDataGridViewTextBoxColumn.Name = "PrintQtyDataGridViewTextBoxColumn"
        '
        'dsPrintOptions
        '
        Me.dsPrintOptions.DataSetName = "NewDataSet"
        Me.dsPrintOptions.Tables.AddRange(New System.Data.DataTable() {Me.DataTable1})
        '
        'DataTable1
        '
        Me.DataTable1.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn1, Me.DataColumn2, Me.DataColumn3, Me.DataColumn4, Me.DataColumn5})
        Me.DataTable1.TableName = "ReportPrintOptions"
        '
        'DataColumn1
        '
        Me.DataColumn1.ColumnName = "ReportId"
        Me.DataColumn1.DataType = GetType(Integer)
        '
        'DataColumn2
        '
        Me.DataColumn2.ColumnName = "ReportName"
        '
        'DataColumn3
        '
        Me.DataColumn3.ColumnName = "PrintEnabled"
        Me.DataColumn3.DataType = GetType(Boolean)
        '
        'DataColumn4
        '
        Me.DataColumn4.ColumnName = "DefaultPrinterName"
        '
        'DataColumn5
        '
        Me.DataColumn5.ColumnName = "PrintQty"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(33, 198)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(533, 20)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "The documents below can be printed to the printer of your choice when payment is t" &
    "aken in the POS... "
        '
        'PelviriaHelpButton1
        '
        Me.PelviriaHelpButton1.HelpTopicUrl = "https://help.example/Help/options_epos_receipt_printer_advanced_print_option" &
    "s"
        Me.PelviriaHelpButton1.Image = CType(resources.GetObject("PelviriaHelpButton1.Image"), System.Drawing.Image)
        Me.PelviriaHelpButton1.Location = New System.Drawing.Point(582, 4)
        Me.PelviriaHelpButton1.Name = "PelviriaHelpButton1"
        Me.PelviriaHelpButton1.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton1.TabIndex = 3
        Me.PelviriaHelpButton1.TabStop = False
        '
        'frmToolsOptionsPOSAdvancedPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 604)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.cbAskWhatToPrint)
        Me.Controls.Add(Me.cbPrintZReport)
        Me.Controls.Add(Me.cbTillReceipt)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmToolsOptionsPOSAdvancedPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced POS Print Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsPrintOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbTillReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents cbAskWhatToPrint As System.Windows.Forms.CheckBox
    Friend WithEvents cbPrintZReport As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents dsPrintOptions As System.Data.DataSet
    Friend WithEvents DataTable1 As System.Data.DataTable
    Friend WithEvents DataColumn1 As System.Data.DataColumn
    Friend WithEvents DataColumn2 As System.Data.DataColumn
    Friend WithEvents DataColumn3 As System.Data.DataColumn
    Friend WithEvents DataColumn4 As System.Data.DataColumn
    Friend WithEvents DataColumn5 As System.Data.DataColumn
    Friend WithEvents dsPrinters As System.Data.DataSet
    Friend WithEvents DataTable2 As System.Data.DataTable
    Friend WithEvents DataColumn6 As System.Data.DataColumn
    Friend WithEvents ReportIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReportNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PrintEnabledDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DefaultPrinterNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents PrintQtyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label3 As Label
    Friend WithEvents PelviriaHelpButton1 As AquilaControls.PelviriaHelpButton
End Class
