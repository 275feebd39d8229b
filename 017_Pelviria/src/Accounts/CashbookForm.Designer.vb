Namespace Accounts
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CashbookForm
    Inherits Classes.DpiAwareForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CashbookForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnBottom = New System.Windows.Forms.Panel()
        Me.TotalPanel = New System.Windows.Forms.Panel()
        Me.GrandTotalValueLabel = New System.Windows.Forms.Label()
        Me.GrandTotalHeaderLabel = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.VATPanel = New System.Windows.Forms.Panel()
        Me.VATTotalHeaderLabel = New System.Windows.Forms.Label()
        Me.VATTotalValueLabel = New System.Windows.Forms.Label()
        Me.MoneyOutPanel = New System.Windows.Forms.Panel()
        Me.MoneyOutTotalHeaderLabel = New System.Windows.Forms.Label()
        Me.MoneyOutTotalValueLabel = New System.Windows.Forms.Label()
        Me.MoneyInPanel = New System.Windows.Forms.Panel()
        Me.MoneyInTotalHeaderLabel = New System.Windows.Forms.Label()
        Me.MoneyInTotalValueLabel = New System.Windows.Forms.Label()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.tsDateRange = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.tsbSetDay = New System.Windows.Forms.ToolStripButton()
        Me.tsbSetWeek = New System.Windows.Forms.ToolStripButton()
        Me.tsbSetMonth = New System.Windows.Forms.ToolStripButton()
        Me.tsbSetYear = New System.Windows.Forms.ToolStripButton()
        Me.tsSearch = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbResetSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbExport = New System.Windows.Forms.ToolStripButton()
        Me.tsbShowVatBreakdown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ddlAccount = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ddlReconciled = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel12 = New System.Windows.Forms.ToolStripLabel()
        Me.ddlPaymentMethods = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ddlType = New System.Windows.Forms.ToolStripComboBox()
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnBottom.SuspendLayout()
        Me.TotalPanel.SuspendLayout()
        Me.VATPanel.SuspendLayout()
        Me.MoneyOutPanel.SuspendLayout()
        Me.MoneyInPanel.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsDateRange.SuspendLayout()
        Me.tsSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnBottom
        '
        Me.pnBottom.Controls.Add(Me.TotalPanel)
        Me.pnBottom.Controls.Add(Me.btnHelp)
        Me.pnBottom.Controls.Add(Me.VATPanel)
        Me.pnBottom.Controls.Add(Me.MoneyOutPanel)
        Me.pnBottom.Controls.Add(Me.MoneyInPanel)
        Me.pnBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnBottom.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnBottom.Location = New System.Drawing.Point(0, 519)
        Me.pnBottom.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnBottom.Name = "pnBottom"
        Me.pnBottom.Size = New System.Drawing.Size(853, 74)
        Me.pnBottom.TabIndex = 2
        '
        'TotalPanel
        '
        Me.TotalPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalPanel.Controls.Add(Me.GrandTotalValueLabel)
        Me.TotalPanel.Controls.Add(Me.GrandTotalHeaderLabel)
        Me.TotalPanel.Location = New System.Drawing.Point(618, 37)
        Me.TotalPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TotalPanel.Name = "TotalPanel"
        Me.TotalPanel.Size = New System.Drawing.Size(232, 33)
        Me.TotalPanel.TabIndex = 9
        '
        'GrandTotalValueLabel
        '
        Me.GrandTotalValueLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrandTotalValueLabel.Location = New System.Drawing.Point(146, 9)
        Me.GrandTotalValueLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GrandTotalValueLabel.Name = "GrandTotalValueLabel"
        Me.GrandTotalValueLabel.Size = New System.Drawing.Size(83, 15)
        Me.GrandTotalValueLabel.TabIndex = 1
        Me.GrandTotalValueLabel.Text = "0.00"
        Me.GrandTotalValueLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GrandTotalHeaderLabel
        '
        Me.GrandTotalHeaderLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrandTotalHeaderLabel.AutoSize = True
        Me.GrandTotalHeaderLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrandTotalHeaderLabel.Location = New System.Drawing.Point(4, 9)
        Me.GrandTotalHeaderLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GrandTotalHeaderLabel.Name = "GrandTotalHeaderLabel"
        Me.GrandTotalHeaderLabel.Size = New System.Drawing.Size(110, 15)
        Me.GrandTotalHeaderLabel.TabIndex = 0
        Me.GrandTotalHeaderLabel.Text = "Total In - Total Out"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.Location = New System.Drawing.Point(7, 37)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 28)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'VATPanel
        '
        Me.VATPanel.BackColor = System.Drawing.SystemColors.Control
        Me.VATPanel.Controls.Add(Me.VATTotalHeaderLabel)
        Me.VATPanel.Controls.Add(Me.VATTotalValueLabel)
        Me.VATPanel.Location = New System.Drawing.Point(779, 1)
        Me.VATPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.VATPanel.Name = "VATPanel"
        Me.VATPanel.Size = New System.Drawing.Size(76, 33)
        Me.VATPanel.TabIndex = 7
        '
        'VATTotalHeaderLabel
        '
        Me.VATTotalHeaderLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VATTotalHeaderLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VATTotalHeaderLabel.Location = New System.Drawing.Point(15, 1)
        Me.VATTotalHeaderLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VATTotalHeaderLabel.Name = "VATTotalHeaderLabel"
        Me.VATTotalHeaderLabel.Size = New System.Drawing.Size(58, 15)
        Me.VATTotalHeaderLabel.TabIndex = 6
        Me.VATTotalHeaderLabel.Text = "Total VAT"
        Me.VATTotalHeaderLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'VATTotalValueLabel
        '
        Me.VATTotalValueLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VATTotalValueLabel.Location = New System.Drawing.Point(7, 18)
        Me.VATTotalValueLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VATTotalValueLabel.Name = "VATTotalValueLabel"
        Me.VATTotalValueLabel.Size = New System.Drawing.Size(66, 14)
        Me.VATTotalValueLabel.TabIndex = 6
        Me.VATTotalValueLabel.Text = "0.00"
        Me.VATTotalValueLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MoneyOutPanel
        '
        Me.MoneyOutPanel.BackColor = System.Drawing.SystemColors.Control
        Me.MoneyOutPanel.Controls.Add(Me.MoneyOutTotalHeaderLabel)
        Me.MoneyOutPanel.Controls.Add(Me.MoneyOutTotalValueLabel)
        Me.MoneyOutPanel.Location = New System.Drawing.Point(680, 1)
        Me.MoneyOutPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MoneyOutPanel.Name = "MoneyOutPanel"
        Me.MoneyOutPanel.Size = New System.Drawing.Size(99, 33)
        Me.MoneyOutPanel.TabIndex = 7
        '
        'MoneyOutTotalHeaderLabel
        '
        Me.MoneyOutTotalHeaderLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoneyOutTotalHeaderLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoneyOutTotalHeaderLabel.Location = New System.Drawing.Point(17, 1)
        Me.MoneyOutTotalHeaderLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MoneyOutTotalHeaderLabel.Name = "MoneyOutTotalHeaderLabel"
        Me.MoneyOutTotalHeaderLabel.Size = New System.Drawing.Size(79, 13)
        Me.MoneyOutTotalHeaderLabel.TabIndex = 6
        Me.MoneyOutTotalHeaderLabel.Text = "Total Out"
        Me.MoneyOutTotalHeaderLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MoneyOutTotalValueLabel
        '
        Me.MoneyOutTotalValueLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoneyOutTotalValueLabel.BackColor = System.Drawing.SystemColors.Control
        Me.MoneyOutTotalValueLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoneyOutTotalValueLabel.Location = New System.Drawing.Point(28, 18)
        Me.MoneyOutTotalValueLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MoneyOutTotalValueLabel.Name = "MoneyOutTotalValueLabel"
        Me.MoneyOutTotalValueLabel.Size = New System.Drawing.Size(68, 14)
        Me.MoneyOutTotalValueLabel.TabIndex = 5
        Me.MoneyOutTotalValueLabel.Text = "0.00"
        Me.MoneyOutTotalValueLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MoneyInPanel
        '
        Me.MoneyInPanel.BackColor = System.Drawing.SystemColors.Control
        Me.MoneyInPanel.Controls.Add(Me.MoneyInTotalHeaderLabel)
        Me.MoneyInPanel.Controls.Add(Me.MoneyInTotalValueLabel)
        Me.MoneyInPanel.Location = New System.Drawing.Point(583, 1)
        Me.MoneyInPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MoneyInPanel.Name = "MoneyInPanel"
        Me.MoneyInPanel.Size = New System.Drawing.Size(98, 33)
        Me.MoneyInPanel.TabIndex = 7
        '
        'MoneyInTotalHeaderLabel
        '
        Me.MoneyInTotalHeaderLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoneyInTotalHeaderLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoneyInTotalHeaderLabel.Location = New System.Drawing.Point(34, 1)
        Me.MoneyInTotalHeaderLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MoneyInTotalHeaderLabel.Name = "MoneyInTotalHeaderLabel"
        Me.MoneyInTotalHeaderLabel.Size = New System.Drawing.Size(61, 13)
        Me.MoneyInTotalHeaderLabel.TabIndex = 6
        Me.MoneyInTotalHeaderLabel.Text = "Total In"
        Me.MoneyInTotalHeaderLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MoneyInTotalValueLabel
        '
        Me.MoneyInTotalValueLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MoneyInTotalValueLabel.BackColor = System.Drawing.SystemColors.Control
        Me.MoneyInTotalValueLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MoneyInTotalValueLabel.Location = New System.Drawing.Point(30, 18)
        Me.MoneyInTotalValueLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MoneyInTotalValueLabel.Name = "MoneyInTotalValueLabel"
        Me.MoneyInTotalValueLabel.Size = New System.Drawing.Size(65, 14)
        Me.MoneyInTotalValueLabel.TabIndex = 5
        Me.MoneyInTotalValueLabel.Text = "0.00"
        Me.MoneyInTotalValueLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(363, 243)
        Me.MonthCalendar1.Margin = New System.Windows.Forms.Padding(10)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 4
        Me.MonthCalendar1.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "scroll_18x18.png")
        Me.ImageList1.Images.SetKeyName(1, "package_18x18.png")
        Me.ImageList1.Images.SetKeyName(2, "hand_money_18x18.png")
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.Filter = "CSV Files|*.csv"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridView1.Location = New System.Drawing.Point(0, 52)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.DataGridView1.Size = New System.Drawing.Size(853, 467)
        Me.DataGridView1.TabIndex = 0
        '
        'tsDateRange
        '
        Me.tsDateRange.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripButton1, Me.ToolStripLabel7, Me.tsbSetDay, Me.tsbSetWeek, Me.tsbSetMonth, Me.tsbSetYear})
        Me.tsDateRange.Location = New System.Drawing.Point(0, 0)
        Me.tsDateRange.Name = "tsDateRange"
        Me.tsDateRange.Size = New System.Drawing.Size(853, 25)
        Me.tsDateRange.TabIndex = 6
        Me.tsDateRange.Text = "ToolStrip2"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(35, 22)
        Me.ToolStripLabel1.Text = "From"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(18, 22)
        Me.ToolStripLabel2.Text = "to"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "btnAcceptDates"
        Me.ToolStripButton1.ToolTipText = "Click to accept start and end dates, and load payments..."
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(13, 22)
        Me.ToolStripLabel7.Text = "  "
        '
        'tsbSetDay
        '
        Me.tsbSetDay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetDay.Image = Global.Pelviria.My.Resources.Resources.calendar_11
        Me.tsbSetDay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetDay.Name = "tsbSetDay"
        Me.tsbSetDay.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetDay.Text = "Set date range to today"
        '
        'tsbSetWeek
        '
        Me.tsbSetWeek.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetWeek.Image = Global.Pelviria.My.Resources.Resources.calendar_7
        Me.tsbSetWeek.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetWeek.Name = "tsbSetWeek"
        Me.tsbSetWeek.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetWeek.Text = "Set date range to the last week"
        '
        'tsbSetMonth
        '
        Me.tsbSetMonth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetMonth.Image = Global.Pelviria.My.Resources.Resources.calendar_31
        Me.tsbSetMonth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetMonth.Name = "tsbSetMonth"
        Me.tsbSetMonth.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetMonth.Text = "Set date range to past month"
        '
        'tsbSetYear
        '
        Me.tsbSetYear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetYear.Image = Global.Pelviria.My.Resources.Resources.calendar_52
        Me.tsbSetYear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetYear.Name = "tsbSetYear"
        Me.tsbSetYear.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetYear.Text = "Set date range to past year"
        '
        'tsSearch
        '
        Me.tsSearch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.txtSearch, Me.tsbSearch, Me.tsbResetSearch, Me.ToolStripSeparator3, Me.tsbExport, Me.tsbShowVatBreakdown, Me.ToolStripSeparator2, Me.ToolStripLabel3, Me.ddlAccount, Me.ToolStripLabel4, Me.ddlReconciled, Me.ToolStripLabel12, Me.ddlPaymentMethods, Me.ToolStripLabel6, Me.ddlType})
        Me.tsSearch.Location = New System.Drawing.Point(0, 25)
        Me.tsSearch.Name = "tsSearch"
        Me.tsSearch.Size = New System.Drawing.Size(853, 27)
        Me.tsSearch.TabIndex = 7
        Me.tsSearch.Text = "ToolStrip1"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(42, 24)
        Me.ToolStripLabel5.Text = "Search"
        '
        'txtSearch
        '
        Me.txtSearch.AutoSize = False
        Me.txtSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(100, 27)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = Global.Pelviria.My.Resources.Resources.find
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(23, 24)
        Me.tsbSearch.Text = "Search for Transactions"
        '
        'tsbResetSearch
        '
        Me.tsbResetSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbResetSearch.Image = Global.Pelviria.My.Resources.Resources.find_previous
        Me.tsbResetSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbResetSearch.Name = "tsbResetSearch"
        Me.tsbResetSearch.Size = New System.Drawing.Size(23, 24)
        Me.tsbResetSearch.Text = "Reset Search"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'tsbExport
        '
        Me.tsbExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExport.Image = CType(resources.GetObject("tsbExport.Image"), System.Drawing.Image)
        Me.tsbExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExport.Name = "tsbExport"
        Me.tsbExport.Size = New System.Drawing.Size(23, 24)
        Me.tsbExport.Text = "Export Current View to CSV"
        '
        'tsbShowVatBreakdown
        '
        Me.tsbShowVatBreakdown.CheckOnClick = True
        Me.tsbShowVatBreakdown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowVatBreakdown.Image = CType(resources.GetObject("tsbShowVatBreakdown.Image"), System.Drawing.Image)
        Me.tsbShowVatBreakdown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowVatBreakdown.Name = "tsbShowVatBreakdown"
        Me.tsbShowVatBreakdown.Size = New System.Drawing.Size(23, 24)
        Me.tsbShowVatBreakdown.Text = "ToolStripButton1"
        Me.tsbShowVatBreakdown.ToolTipText = "Show/hide {0} breakdown columns"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(55, 24)
        Me.ToolStripLabel3.Text = " Account"
        '
        'ddlAccount
        '
        Me.ddlAccount.AutoSize = False
        Me.ddlAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlAccount.DropDownWidth = 250
        Me.ddlAccount.Name = "ddlAccount"
        Me.ddlAccount.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(68, 24)
        Me.ToolStripLabel4.Text = " Reconciled"
        Me.ToolStripLabel4.Visible = False
        '
        'ddlReconciled
        '
        Me.ddlReconciled.AutoSize = False
        Me.ddlReconciled.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlReconciled.Items.AddRange(New Object() {"", "Reconciled", "Not Reconciled"})
        Me.ddlReconciled.Name = "ddlReconciled"
        Me.ddlReconciled.Size = New System.Drawing.Size(121, 23)
        Me.ddlReconciled.Visible = False
        '
        'ToolStripLabel12
        '
        Me.ToolStripLabel12.Name = "ToolStripLabel12"
        Me.ToolStripLabel12.Size = New System.Drawing.Size(99, 24)
        Me.ToolStripLabel12.Text = "Payment Method"
        '
        'ddlPaymentMethods
        '
        Me.ddlPaymentMethods.AutoSize = False
        Me.ddlPaymentMethods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentMethods.Name = "ddlPaymentMethods"
        Me.ddlPaymentMethods.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(31, 24)
        Me.ToolStripLabel6.Text = "Type"
        '
        'ddlType
        '
        Me.ddlType.AutoSize = False
        Me.ddlType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlType.DropDownWidth = 250
        Me.ddlType.Name = "ddlType"
        Me.ddlType.Size = New System.Drawing.Size(121, 23)
        '
        'ImageList16
        '
        Me.ImageList16.ImageStream = CType(resources.GetObject("ImageList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList16.Images.SetKeyName(0, "scroll.png")
        Me.ImageList16.Images.SetKeyName(1, "package.png")
        Me.ImageList16.Images.SetKeyName(2, "hand_money.png")
        '
        'ImageList32
        '
        Me.ImageList32.ImageStream = CType(resources.GetObject("ImageList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList32.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList32.Images.SetKeyName(0, "scroll.png")
        Me.ImageList32.Images.SetKeyName(1, "package.png")
        Me.ImageList32.Images.SetKeyName(2, "hand_money.png")
        '
        'CashbookForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 593)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.tsSearch)
        Me.Controls.Add(Me.tsDateRange)
        Me.Controls.Add(Me.pnBottom)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MinimumSize = New System.Drawing.Size(712, 247)
        Me.Name = "CashbookForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cashbook"
        Me.pnBottom.ResumeLayout(False)
        Me.TotalPanel.ResumeLayout(False)
        Me.TotalPanel.PerformLayout()
        Me.VATPanel.ResumeLayout(False)
        Me.MoneyOutPanel.ResumeLayout(False)
        Me.MoneyInPanel.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsDateRange.ResumeLayout(False)
        Me.tsDateRange.PerformLayout()
        Me.tsSearch.ResumeLayout(False)
        Me.tsSearch.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents pnBottom As Panel
    Friend WithEvents MonthCalendar1 As MonthCalendar
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents MoneyOutTotalValueLabel As Label
    Friend WithEvents MoneyInTotalValueLabel As Label
    Friend WithEvents VATTotalValueLabel As Label
    Friend WithEvents tsSearch As ToolStrip
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents txtSearch As ToolStripTextBox
    Friend WithEvents tsbSearch As ToolStripButton
    Friend WithEvents tsbResetSearch As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsbExport As ToolStripButton
    Friend WithEvents tsbShowVatBreakdown As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ddlAccount As ToolStripComboBox
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents ddlReconciled As ToolStripComboBox
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents ddlType As ToolStripComboBox
    Friend WithEvents tsDateRange As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripLabel7 As ToolStripLabel
    Friend WithEvents tsbSetDay As ToolStripButton
    Friend WithEvents tsbSetWeek As ToolStripButton
    Friend WithEvents tsbSetMonth As ToolStripButton
    Friend WithEvents tsbSetYear As ToolStripButton
    Friend WithEvents VATPanel As Panel
    Friend WithEvents MoneyOutPanel As Panel
    Friend WithEvents MoneyInPanel As Panel
    Friend WithEvents VATTotalHeaderLabel As Label
    Friend WithEvents MoneyOutTotalHeaderLabel As Label
    Friend WithEvents MoneyInTotalHeaderLabel As Label
    Friend WithEvents TotalPanel As Panel
    Friend WithEvents GrandTotalValueLabel As Label
    Friend WithEvents GrandTotalHeaderLabel As Label
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents PaymentIdDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents ReconciledDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents PaymentDateDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents TransactionRefDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents UserIdDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents PaymentAccountIdDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents PaymentMethodIdDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents ToolStripLabel12 As ToolStripLabel
    Friend WithEvents ddlPaymentMethods As ToolStripComboBox
    Friend WithEvents btnHelp As Button
    Friend WithEvents ImageList16 As ImageList
    Friend WithEvents ImageList32 As ImageList
End Class
End Namespace
