<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCashbook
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCashbook))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnBottom = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDifference = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ShapeContainer5 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.pnVAT = New System.Windows.Forms.Panel()
        Me.lblTaxTotal = New System.Windows.Forms.Label()
        Me.lblVAT = New System.Windows.Forms.Label()
        Me.ShapeContainer3 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.lsVAT = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnMoneyOut = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblMoneyOut = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.lsOut = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.pnMoneyIn = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMoneyIn = New System.Windows.Forms.Label()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.lsIn = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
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
        Me.tsReconcilliation = New System.Windows.Forms.ToolStrip()
        Me.btnReconcile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.txtReconcileStartBalance = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel9 = New System.Windows.Forms.ToolStripLabel()
        Me.txtReconcileEndBalance = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel10 = New System.Windows.Forms.ToolStripLabel()
        Me.txtReconcileTotal = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnApplyReconcile = New System.Windows.Forms.ToolStripButton()
        Me.btnCancelReconciliation = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel11 = New System.Windows.Forms.ToolStripLabel()
        Me.ddlViewReconciled = New System.Windows.Forms.ToolStripComboBox()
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
        Me.pnBottom.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnVAT.SuspendLayout()
        Me.pnMoneyOut.SuspendLayout()
        Me.pnMoneyIn.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsDateRange.SuspendLayout()
        Me.tsReconcilliation.SuspendLayout()
        Me.tsSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnBottom
        '
        Me.pnBottom.Controls.Add(Me.Panel2)
        Me.pnBottom.Controls.Add(Me.btnHelp)
        Me.pnBottom.Controls.Add(Me.pnVAT)
        Me.pnBottom.Controls.Add(Me.pnMoneyOut)
        Me.pnBottom.Controls.Add(Me.pnMoneyIn)
        Me.pnBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnBottom.Location = New System.Drawing.Point(0, 369)
        Me.pnBottom.Name = "pnBottom"
        Me.pnBottom.Size = New System.Drawing.Size(734, 64)
        Me.pnBottom.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.lblDifference)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.ShapeContainer5)
        Me.Panel2.Location = New System.Drawing.Point(532, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(199, 29)
        Me.Panel2.TabIndex = 9
        '
        'lblDifference
        '
        Me.lblDifference.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDifference.Location = New System.Drawing.Point(125, 8)
        Me.lblDifference.Name = "lblDifference"
        Me.lblDifference.Size = New System.Drawing.Size(71, 13)
        Me.lblDifference.TabIndex = 1
        Me.lblDifference.Text = "0.00"
        Me.lblDifference.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Total In - Total Out"
        '
        'ShapeContainer5
        '
        Me.ShapeContainer5.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer5.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer5.Name = "ShapeContainer5"
        Me.ShapeContainer5.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape3, Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer5.Size = New System.Drawing.Size(199, 29)
        Me.ShapeContainer5.TabIndex = 2
        Me.ShapeContainer5.TabStop = False
        '
        'LineShape3
        '
        Me.LineShape3.BorderColor = System.Drawing.Color.CornflowerBlue
        Me.LineShape3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape3.Name = "lsIn"
        Me.LineShape3.X1 = 7
        Me.LineShape3.X2 = 195
        Me.LineShape3.Y1 = 3
        Me.LineShape3.Y2 = 3
        '
        'LineShape2
        '
        Me.LineShape2.Name = ""
        Me.LineShape2.X1 = 0
        Me.LineShape2.X2 = 0
        Me.LineShape2.Y1 = 0
        Me.LineShape2.Y2 = 0
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.CornflowerBlue
        Me.LineShape1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape1.Name = "lsIn"
        Me.LineShape1.X1 = 7
        Me.LineShape1.X2 = 195
        Me.LineShape1.Y1 = 6
        Me.LineShape1.Y2 = 6
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.Location = New System.Drawing.Point(6, 32)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(55, 24)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'pnVAT
        '
        Me.pnVAT.BackColor = System.Drawing.SystemColors.Control
        Me.pnVAT.Controls.Add(Me.lblTaxTotal)
        Me.pnVAT.Controls.Add(Me.lblVAT)
        Me.pnVAT.Controls.Add(Me.ShapeContainer3)
        Me.pnVAT.Location = New System.Drawing.Point(668, 1)
        Me.pnVAT.Name = "pnVAT"
        Me.pnVAT.Size = New System.Drawing.Size(65, 29)
        Me.pnVAT.TabIndex = 7
        '
        'lblTaxTotal
        '
        Me.lblTaxTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTaxTotal.AutoSize = True
        Me.lblTaxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxTotal.Location = New System.Drawing.Point(-1, 1)
        Me.lblTaxTotal.Name = "lblTaxTotal"
        Me.lblTaxTotal.Size = New System.Drawing.Size(64, 13)
        Me.lblTaxTotal.TabIndex = 6
        Me.lblTaxTotal.Text = "Total VAT"
        '
        'lblVAT
        '
        Me.lblVAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVAT.Location = New System.Drawing.Point(5, 16)
        Me.lblVAT.Name = "lblVAT"
        Me.lblVAT.Size = New System.Drawing.Size(57, 12)
        Me.lblVAT.TabIndex = 6
        Me.lblVAT.Text = "0.00"
        Me.lblVAT.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ShapeContainer3
        '
        Me.ShapeContainer3.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer3.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer3.Name = "ShapeContainer3"
        Me.ShapeContainer3.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.lsVAT})
        Me.ShapeContainer3.Size = New System.Drawing.Size(65, 29)
        Me.ShapeContainer3.TabIndex = 7
        Me.ShapeContainer3.TabStop = False
        '
        'lsVAT
        '
        Me.lsVAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsVAT.BorderColor = System.Drawing.Color.CornflowerBlue
        Me.lsVAT.Cursor = System.Windows.Forms.Cursors.Default
        Me.lsVAT.Name = "lsVAT"
        Me.lsVAT.X1 = 5
        Me.lsVAT.X2 = 58
        Me.lsVAT.Y1 = 15
        Me.lsVAT.Y2 = 15
        '
        'pnMoneyOut
        '
        Me.pnMoneyOut.BackColor = System.Drawing.SystemColors.Control
        Me.pnMoneyOut.Controls.Add(Me.Label2)
        Me.pnMoneyOut.Controls.Add(Me.lblMoneyOut)
        Me.pnMoneyOut.Controls.Add(Me.ShapeContainer1)
        Me.pnMoneyOut.Location = New System.Drawing.Point(583, 1)
        Me.pnMoneyOut.Name = "pnMoneyOut"
        Me.pnMoneyOut.Size = New System.Drawing.Size(85, 29)
        Me.pnMoneyOut.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(22, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 11)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Total Out"
        '
        'lblMoneyOut
        '
        Me.lblMoneyOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMoneyOut.BackColor = System.Drawing.SystemColors.Control
        Me.lblMoneyOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoneyOut.Location = New System.Drawing.Point(23, 16)
        Me.lblMoneyOut.Name = "lblMoneyOut"
        Me.lblMoneyOut.Size = New System.Drawing.Size(58, 12)
        Me.lblMoneyOut.TabIndex = 5
        Me.lblMoneyOut.Text = "0.00"
        Me.lblMoneyOut.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.lsOut})
        Me.ShapeContainer1.Size = New System.Drawing.Size(85, 29)
        Me.ShapeContainer1.TabIndex = 7
        Me.ShapeContainer1.TabStop = False
        '
        'lsOut
        '
        Me.lsOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsOut.BorderColor = System.Drawing.Color.CornflowerBlue
        Me.lsOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.lsOut.Name = "lsOut"
        Me.lsOut.X1 = 26
        Me.lsOut.X2 = 77
        Me.lsOut.Y1 = 15
        Me.lsOut.Y2 = 15
        '
        'pnMoneyIn
        '
        Me.pnMoneyIn.BackColor = System.Drawing.SystemColors.Control
        Me.pnMoneyIn.Controls.Add(Me.Label1)
        Me.pnMoneyIn.Controls.Add(Me.lblMoneyIn)
        Me.pnMoneyIn.Controls.Add(Me.ShapeContainer2)
        Me.pnMoneyIn.Location = New System.Drawing.Point(500, 1)
        Me.pnMoneyIn.Name = "pnMoneyIn"
        Me.pnMoneyIn.Size = New System.Drawing.Size(84, 29)
        Me.pnMoneyIn.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(29, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 11)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Total In"
        '
        'lblMoneyIn
        '
        Me.lblMoneyIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMoneyIn.BackColor = System.Drawing.SystemColors.Control
        Me.lblMoneyIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoneyIn.Location = New System.Drawing.Point(24, 16)
        Me.lblMoneyIn.Name = "lblMoneyIn"
        Me.lblMoneyIn.Size = New System.Drawing.Size(56, 12)
        Me.lblMoneyIn.TabIndex = 5
        Me.lblMoneyIn.Text = "0.00"
        Me.lblMoneyIn.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.lsIn})
        Me.ShapeContainer2.Size = New System.Drawing.Size(84, 29)
        Me.ShapeContainer2.TabIndex = 7
        Me.ShapeContainer2.TabStop = False
        '
        'lsIn
        '
        Me.lsIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsIn.BorderColor = System.Drawing.Color.CornflowerBlue
        Me.lsIn.Name = "lsIn"
        Me.lsIn.X1 = 33
        Me.lsIn.X2 = 76
        Me.lsIn.Y1 = 15
        Me.lsIn.Y2 = 15
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(293, 96)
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
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.DataGridView1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnBottom)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MonthCalendar1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(734, 433)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(734, 512)
        Me.ToolStripContainer1.TabIndex = 5
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsDateRange)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsReconcilliation)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsSearch)
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.DataGridView1.Size = New System.Drawing.Size(734, 369)
        Me.DataGridView1.TabIndex = 0
        '
        'tsDateRange
        '
        Me.tsDateRange.Dock = System.Windows.Forms.DockStyle.None
        Me.tsDateRange.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolStripButton1, Me.ToolStripLabel7, Me.tsbSetDay, Me.tsbSetWeek, Me.tsbSetMonth, Me.tsbSetYear})
        Me.tsDateRange.Location = New System.Drawing.Point(3, 0)
        Me.tsDateRange.Name = "tsDateRange"
        Me.tsDateRange.Size = New System.Drawing.Size(193, 25)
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
        Me.tsbSetDay.Image = My.Resources.Resources.calendar_11
        Me.tsbSetDay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetDay.Name = "tsbSetDay"
        Me.tsbSetDay.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetDay.Text = "Set date range to today"
        '
        'tsbSetWeek
        '
        Me.tsbSetWeek.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetWeek.Image = My.Resources.Resources.calendar_7
        Me.tsbSetWeek.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetWeek.Name = "tsbSetWeek"
        Me.tsbSetWeek.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetWeek.Text = "Set date range to the last week"
        '
        'tsbSetMonth
        '
        Me.tsbSetMonth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetMonth.Image = My.Resources.Resources.calendar_31
        Me.tsbSetMonth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetMonth.Name = "tsbSetMonth"
        Me.tsbSetMonth.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetMonth.Text = "Set date range to past month"
        '
        'tsbSetYear
        '
        Me.tsbSetYear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetYear.Image = My.Resources.Resources.calendar_52
        Me.tsbSetYear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetYear.Name = "tsbSetYear"
        Me.tsbSetYear.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetYear.Text = "Set date range to past year"
        '
        'tsReconcilliation
        '
        Me.tsReconcilliation.Dock = System.Windows.Forms.DockStyle.None
        Me.tsReconcilliation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnReconcile, Me.ToolStripSeparator4, Me.ToolStripLabel8, Me.txtReconcileStartBalance, Me.ToolStripLabel9, Me.txtReconcileEndBalance, Me.ToolStripLabel10, Me.txtReconcileTotal, Me.ToolStripSeparator1, Me.btnApplyReconcile, Me.btnCancelReconciliation, Me.ToolStripSeparator5, Me.ToolStripLabel11, Me.ddlViewReconciled})
        Me.tsReconcilliation.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tsReconcilliation.Location = New System.Drawing.Point(3, 25)
        Me.tsReconcilliation.Name = "tsReconcilliation"
        Me.tsReconcilliation.Size = New System.Drawing.Size(731, 27)
        Me.tsReconcilliation.TabIndex = 5
        Me.tsReconcilliation.Text = "ToolStrip3"
        '
        'btnReconcile
        '
        Me.btnReconcile.CheckOnClick = True
        Me.btnReconcile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReconcile.Image = CType(resources.GetObject("btnReconcile.Image"), System.Drawing.Image)
        Me.btnReconcile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReconcile.Name = "btnReconcile"
        Me.btnReconcile.Size = New System.Drawing.Size(23, 24)
        Me.btnReconcile.Text = "Reconcile"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Enabled = False
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(92, 24)
        Me.ToolStripLabel8.Text = "Starting balance"
        '
        'txtReconcileStartBalance
        '
        Me.txtReconcileStartBalance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReconcileStartBalance.Enabled = False
        Me.txtReconcileStartBalance.Name = "txtReconcileStartBalance"
        Me.txtReconcileStartBalance.Size = New System.Drawing.Size(75, 27)
        Me.txtReconcileStartBalance.Text = "0.00"
        '
        'ToolStripLabel9
        '
        Me.ToolStripLabel9.Enabled = False
        Me.ToolStripLabel9.Name = "ToolStripLabel9"
        Me.ToolStripLabel9.Size = New System.Drawing.Size(94, 24)
        Me.ToolStripLabel9.Text = "  Ending balance"
        '
        'txtReconcileEndBalance
        '
        Me.txtReconcileEndBalance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReconcileEndBalance.Enabled = False
        Me.txtReconcileEndBalance.Name = "txtReconcileEndBalance"
        Me.txtReconcileEndBalance.Size = New System.Drawing.Size(75, 27)
        Me.txtReconcileEndBalance.Text = "0.00"
        '
        'ToolStripLabel10
        '
        Me.ToolStripLabel10.Enabled = False
        Me.ToolStripLabel10.Name = "ToolStripLabel10"
        Me.ToolStripLabel10.Size = New System.Drawing.Size(85, 24)
        Me.ToolStripLabel10.Text = "  Running total"
        '
        'txtReconcileTotal
        '
        Me.txtReconcileTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReconcileTotal.Enabled = False
        Me.txtReconcileTotal.Name = "txtReconcileTotal"
        Me.txtReconcileTotal.ReadOnly = True
        Me.txtReconcileTotal.Size = New System.Drawing.Size(75, 27)
        Me.txtReconcileTotal.Text = "0.00"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'btnApplyReconcile
        '
        Me.btnApplyReconcile.Enabled = False
        Me.btnApplyReconcile.Image = CType(resources.GetObject("btnApplyReconcile.Image"), System.Drawing.Image)
        Me.btnApplyReconcile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnApplyReconcile.Name = "btnApplyReconcile"
        Me.btnApplyReconcile.Size = New System.Drawing.Size(136, 24)
        Me.btnApplyReconcile.Text = "Apply Reconciliation"
        '
        'btnCancelReconciliation
        '
        Me.btnCancelReconciliation.Enabled = False
        Me.btnCancelReconciliation.Image = CType(resources.GetObject("btnCancelReconciliation.Image"), System.Drawing.Image)
        Me.btnCancelReconciliation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelReconciliation.Name = "btnCancelReconciliation"
        Me.btnCancelReconciliation.Size = New System.Drawing.Size(63, 20)
        Me.btnCancelReconciliation.Text = "Cancel"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripLabel11
        '
        Me.ToolStripLabel11.Name = "ToolStripLabel11"
        Me.ToolStripLabel11.Size = New System.Drawing.Size(35, 15)
        Me.ToolStripLabel11.Text = "View "
        '
        'ddlViewReconciled
        '
        Me.ddlViewReconciled.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlViewReconciled.Items.AddRange(New Object() {"", "Reconciled", "Not Reconciled"})
        Me.ddlViewReconciled.Name = "ddlViewReconciled"
        Me.ddlViewReconciled.Size = New System.Drawing.Size(121, 23)
        '
        'tsSearch
        '
        Me.tsSearch.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSearch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.txtSearch, Me.tsbSearch, Me.tsbResetSearch, Me.ToolStripSeparator3, Me.tsbExport, Me.tsbShowVatBreakdown, Me.ToolStripSeparator2, Me.ToolStripLabel3, Me.ddlAccount, Me.ToolStripLabel4, Me.ddlReconciled, Me.ToolStripLabel12, Me.ddlPaymentMethods, Me.ToolStripLabel6, Me.ddlType})
        Me.tsSearch.Location = New System.Drawing.Point(3, 52)
        Me.tsSearch.Name = "tsSearch"
        Me.tsSearch.Size = New System.Drawing.Size(731, 27)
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
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(100, 27)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = My.Resources.Resources.find
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(23, 24)
        Me.tsbSearch.Text = "Search for Transactions"
        '
        'tsbResetSearch
        '
        Me.tsbResetSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbResetSearch.Image = My.Resources.Resources.find_previous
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
        Me.ddlAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlAccount.DropDownWidth = 250
        Me.ddlAccount.Name = "ddlAccount"
        Me.ddlAccount.Size = New System.Drawing.Size(121, 27)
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
        Me.ddlReconciled.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlReconciled.Items.AddRange(New Object() {"", "Reconciled", "Not Reconciled"})
        Me.ddlReconciled.Name = "ddlReconciled"
        Me.ddlReconciled.Size = New System.Drawing.Size(121, 27)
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
        Me.ddlPaymentMethods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPaymentMethods.Name = "ddlPaymentMethods"
        Me.ddlPaymentMethods.Size = New System.Drawing.Size(121, 27)
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(32, 24)
        Me.ToolStripLabel6.Text = "Type"
        '
        'ddlType
        '
        Me.ddlType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlType.DropDownWidth = 250
        Me.ddlType.Name = "ddlType"
        Me.ddlType.Size = New System.Drawing.Size(121, 23)
        '
        'frmCashbook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 512)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(613, 219)
        Me.Name = "frmCashbook"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cashbook"
        Me.pnBottom.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnVAT.ResumeLayout(False)
        Me.pnVAT.PerformLayout()
        Me.pnMoneyOut.ResumeLayout(False)
        Me.pnMoneyIn.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsDateRange.ResumeLayout(False)
        Me.tsDateRange.PerformLayout()
        Me.tsReconcilliation.ResumeLayout(False)
        Me.tsReconcilliation.PerformLayout()
        Me.tsSearch.ResumeLayout(False)
        Me.tsSearch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents pnBottom As System.Windows.Forms.Panel
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents lblMoneyOut As System.Windows.Forms.Label
    Friend WithEvents lblMoneyIn As System.Windows.Forms.Label
    Friend WithEvents lblVAT As System.Windows.Forms.Label
    Friend WithEvents tsSearch As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbResetSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbShowVatBreakdown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ddlAccount As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ddlReconciled As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ddlType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsDateRange As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel7 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbSetDay As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSetWeek As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSetMonth As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSetYear As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnVAT As System.Windows.Forms.Panel
    Friend WithEvents pnMoneyOut As System.Windows.Forms.Panel
    Friend WithEvents pnMoneyIn As System.Windows.Forms.Panel
    Friend WithEvents lblTaxTotal As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblDifference As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tsReconcilliation As System.Windows.Forms.ToolStrip
    Friend WithEvents btnReconcile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel8 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtReconcileStartBalance As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel9 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtReconcileEndBalance As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel10 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtReconcileTotal As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnApplyReconcile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCancelReconciliation As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel11 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ddlViewReconciled As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PaymentIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReconciledDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents PaymentDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TransactionRefDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UserIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentAccountIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PaymentMethodIdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripLabel12 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ddlPaymentMethods As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Private WithEvents ShapeContainer3 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents lsVAT As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents lsOut As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents lsIn As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer5 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
End Class
