Partial Class frmPOSMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOSMain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnScrollLeft = New System.Windows.Forms.Button()
        Me.btnScrollRight = New System.Windows.Forms.Button()
        Me.pnHideButtonPanelScrollBar = New System.Windows.Forms.Panel()
        Me.pnButtons = New System.Windows.Forms.Panel()
        Me.btnWindow = New System.Windows.Forms.Button()
        Me.btnCancelSale = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnEnter = New System.Windows.Forms.Button()
        Me.btnModifyOrder = New System.Windows.Forms.Button()
        Me.btnRefund = New System.Windows.Forms.Button()
        Me.btnLoadSaveOrder = New System.Windows.Forms.Button()
        Me.btnEditNotes = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnZero = New System.Windows.Forms.Button()
        Me.btnFloat = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnCustomer = New System.Windows.Forms.Button()
        Me.btnQty = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnTotal = New System.Windows.Forms.Button()
        Me.txtSku = New System.Windows.Forms.TextBox()
        Me.lblSearchBoxHeading = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblRemainingLabel = New System.Windows.Forms.Label()
        Me.lblRemaining = New System.Windows.Forms.Label()
        Me.lblClock = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblDepositLabel = New System.Windows.Forms.Label()
        Me.lblDiscountLabel = New System.Windows.Forms.Label()
        Me.lblDeposit = New System.Windows.Forms.Label()
        Me.lblTotalWithDeposit = New System.Windows.Forms.Label()
        Me.lblTotalWithDepositLabel = New System.Windows.Forms.Label()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.lblTotalLabel = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbStandard = New System.Windows.Forms.GroupBox()
        Me.pnHelp = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.txtGenHelp = New System.Windows.Forms.TextBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.PictureBox17 = New System.Windows.Forms.PictureBox()
        Me.PictureBox18 = New System.Windows.Forms.PictureBox()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.PictureBox16 = New System.Windows.Forms.PictureBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lblSkuColumnHeading = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblDescriptionColumnHeading = New System.Windows.Forms.Label()
        Me.lblPriceEach = New System.Windows.Forms.Label()
        Me.lblTotalColumnHeading = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblOrderNumber = New System.Windows.Forms.Label()
        Me.lblCustomerName = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.imgWarning2 = New System.Windows.Forms.PictureBox()
        Me.imgWarning = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tlpCancellableWarnings = New System.Windows.Forms.TableLayoutPanel()
        Me.hlCancellableWarning = New System.Windows.Forms.LinkLabel()
        Me.tlpWarnings = New System.Windows.Forms.TableLayoutPanel()
        Me.imgWarning3 = New System.Windows.Forms.PictureBox()
        Me.imgWarning4 = New System.Windows.Forms.PictureBox()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.timScrollAnimate = New System.Windows.Forms.Timer(Me.components)
        Me.timClock = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.pnButtons.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbStandard.SuspendLayout()
        Me.pnHelp.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ShapeContainer1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.imgWarning2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tlpCancellableWarnings.SuspendLayout()
        Me.tlpWarnings.SuspendLayout()
        CType(Me.imgWarning3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgWarning4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnScrollLeft)
        Me.GroupBox1.Controls.Add(Me.btnScrollRight)
        Me.GroupBox1.Controls.Add(Me.pnHideButtonPanelScrollBar)
        Me.GroupBox1.Controls.Add(Me.pnButtons)
        Me.GroupBox1.Controls.Add(Me.txtSku)
        Me.GroupBox1.Controls.Add(Me.lblSearchBoxHeading)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(997, 107)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnScrollLeft
        '
        Me.btnScrollLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnScrollLeft.BackColor = System.Drawing.SystemColors.Control
        Me.btnScrollLeft.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnScrollLeft.Enabled = False
        Me.btnScrollLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnScrollLeft.Image = CType(resources.GetObject("btnScrollLeft.Image"), System.Drawing.Image)
        Me.btnScrollLeft.Location = New System.Drawing.Point(212, 21)
        Me.btnScrollLeft.Name = "btnScrollLeft"
        Me.btnScrollLeft.Size = New System.Drawing.Size(31, 64)
        Me.btnScrollLeft.TabIndex = 12
        Me.btnScrollLeft.TabStop = False
        Me.btnScrollLeft.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnScrollLeft, "Scroll left...")
        Me.btnScrollLeft.UseVisualStyleBackColor = False
        '
        'btnScrollRight
        '
        Me.btnScrollRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnScrollRight.BackColor = System.Drawing.SystemColors.Control
        Me.btnScrollRight.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnScrollRight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnScrollRight.Image = CType(resources.GetObject("btnScrollRight.Image"), System.Drawing.Image)
        Me.btnScrollRight.Location = New System.Drawing.Point(956, 21)
        Me.btnScrollRight.Name = "btnScrollRight"
        Me.btnScrollRight.Size = New System.Drawing.Size(31, 64)
        Me.btnScrollRight.TabIndex = 12
        Me.btnScrollRight.TabStop = False
        Me.btnScrollRight.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnScrollRight, "Scroll right to see more buttons...")
        Me.btnScrollRight.UseVisualStyleBackColor = False
        '
        'pnHideButtonPanelScrollBar
        '
        Me.pnHideButtonPanelScrollBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnHideButtonPanelScrollBar.Location = New System.Drawing.Point(183, 85)
        Me.pnHideButtonPanelScrollBar.Name = "pnHideButtonPanelScrollBar"
        Me.pnHideButtonPanelScrollBar.Size = New System.Drawing.Size(804, 18)
        Me.pnHideButtonPanelScrollBar.TabIndex = 11
        '
        'pnButtons
        '
        Me.pnButtons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnButtons.AutoScroll = True
        Me.pnButtons.Controls.Add(Me.btnWindow)
        Me.pnButtons.Controls.Add(Me.btnCancelSale)
        Me.pnButtons.Controls.Add(Me.btnHelp)
        Me.pnButtons.Controls.Add(Me.btnEnter)
        Me.pnButtons.Controls.Add(Me.btnModifyOrder)
        Me.pnButtons.Controls.Add(Me.btnRefund)
        Me.pnButtons.Controls.Add(Me.btnLoadSaveOrder)
        Me.pnButtons.Controls.Add(Me.btnEditNotes)
        Me.pnButtons.Controls.Add(Me.btnPrint)
        Me.pnButtons.Controls.Add(Me.btnOpen)
        Me.pnButtons.Controls.Add(Me.btnZero)
        Me.pnButtons.Controls.Add(Me.btnFloat)
        Me.pnButtons.Controls.Add(Me.btnClose)
        Me.pnButtons.Controls.Add(Me.btnCustomer)
        Me.pnButtons.Controls.Add(Me.btnQty)
        Me.pnButtons.Controls.Add(Me.btnSearch)
        Me.pnButtons.Controls.Add(Me.btnTotal)
        Me.pnButtons.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnButtons.Location = New System.Drawing.Point(245, 18)
        Me.pnButtons.Name = "pnButtons"
        Me.pnButtons.Size = New System.Drawing.Size(709, 85)
        Me.pnButtons.TabIndex = 10
        '
        'btnWindow
        '
        Me.btnWindow.BackColor = System.Drawing.SystemColors.Control
        Me.btnWindow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnWindow.Image = CType(resources.GetObject("btnWindow.Image"), System.Drawing.Image)
        Me.btnWindow.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnWindow.Location = New System.Drawing.Point(1157, 3)
        Me.btnWindow.Name = "btnWindow"
        Me.btnWindow.Size = New System.Drawing.Size(75, 64)
        Me.btnWindow.TabIndex = 14
        Me.btnWindow.TabStop = False
        Me.btnWindow.Text = "Ctrl + W"
        Me.btnWindow.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnWindow, "Put POS screen into windowed mode...")
        Me.btnWindow.UseVisualStyleBackColor = False
        '
        'btnCancelSale
        '
        Me.btnCancelSale.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancelSale.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCancelSale.Image = CType(resources.GetObject("btnCancelSale.Image"), System.Drawing.Image)
        Me.btnCancelSale.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCancelSale.Location = New System.Drawing.Point(1003, 3)
        Me.btnCancelSale.Name = "btnCancelSale"
        Me.btnCancelSale.Size = New System.Drawing.Size(75, 64)
        Me.btnCancelSale.TabIndex = 13
        Me.btnCancelSale.TabStop = False
        Me.btnCancelSale.Text = "Ctrl + X"
        Me.btnCancelSale.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnCancelSale, "Cancel the current sale")
        Me.btnCancelSale.UseVisualStyleBackColor = False
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnHelp.Location = New System.Drawing.Point(79, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 64)
        Me.btnHelp.TabIndex = 9
        Me.btnHelp.TabStop = False
        Me.btnHelp.Text = "F1"
        Me.btnHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnHelp, "Show Help")
        Me.btnHelp.UseVisualStyleBackColor = False
        '
        'btnEnter
        '
        Me.btnEnter.BackColor = System.Drawing.SystemColors.Control
        Me.btnEnter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnEnter.Image = CType(resources.GetObject("btnEnter.Image"), System.Drawing.Image)
        Me.btnEnter.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEnter.Location = New System.Drawing.Point(3, 3)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(74, 64)
        Me.btnEnter.TabIndex = 3
        Me.btnEnter.TabStop = False
        Me.btnEnter.Text = "Enter"
        Me.btnEnter.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnEnter, "Enter SKU")
        Me.btnEnter.UseVisualStyleBackColor = False
        '
        'btnModifyOrder
        '
        Me.btnModifyOrder.BackColor = System.Drawing.SystemColors.Control
        Me.btnModifyOrder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnModifyOrder.Image = CType(resources.GetObject("btnModifyOrder.Image"), System.Drawing.Image)
        Me.btnModifyOrder.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnModifyOrder.Location = New System.Drawing.Point(464, 3)
        Me.btnModifyOrder.Name = "btnModifyOrder"
        Me.btnModifyOrder.Size = New System.Drawing.Size(75, 64)
        Me.btnModifyOrder.TabIndex = 5
        Me.btnModifyOrder.TabStop = False
        Me.btnModifyOrder.Text = "F6"
        Me.btnModifyOrder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnModifyOrder, "Modify price for selected item...")
        Me.btnModifyOrder.UseVisualStyleBackColor = False
        '
        'btnRefund
        '
        Me.btnRefund.BackColor = System.Drawing.SystemColors.Control
        Me.btnRefund.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnRefund.Image = CType(resources.GetObject("btnRefund.Image"), System.Drawing.Image)
        Me.btnRefund.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRefund.Location = New System.Drawing.Point(541, 3)
        Me.btnRefund.Name = "btnRefund"
        Me.btnRefund.Size = New System.Drawing.Size(75, 64)
        Me.btnRefund.TabIndex = 5
        Me.btnRefund.TabStop = False
        Me.btnRefund.Text = "F7"
        Me.btnRefund.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnRefund, "Refund or return the selected line item.")
        Me.btnRefund.UseVisualStyleBackColor = False
        '
        'btnLoadSaveOrder
        '
        Me.btnLoadSaveOrder.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoadSaveOrder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnLoadSaveOrder.Image = CType(resources.GetObject("btnLoadSaveOrder.Image"), System.Drawing.Image)
        Me.btnLoadSaveOrder.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLoadSaveOrder.Location = New System.Drawing.Point(618, 3)
        Me.btnLoadSaveOrder.Name = "btnLoadSaveOrder"
        Me.btnLoadSaveOrder.Size = New System.Drawing.Size(75, 64)
        Me.btnLoadSaveOrder.TabIndex = 7
        Me.btnLoadSaveOrder.TabStop = False
        Me.btnLoadSaveOrder.Text = "F9"
        Me.btnLoadSaveOrder.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnLoadSaveOrder, "Load / Save Order")
        Me.btnLoadSaveOrder.UseVisualStyleBackColor = False
        '
        'btnEditNotes
        '
        Me.btnEditNotes.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditNotes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnEditNotes.Image = CType(resources.GetObject("btnEditNotes.Image"), System.Drawing.Image)
        Me.btnEditNotes.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEditNotes.Location = New System.Drawing.Point(310, 3)
        Me.btnEditNotes.Name = "btnEditNotes"
        Me.btnEditNotes.Size = New System.Drawing.Size(75, 64)
        Me.btnEditNotes.TabIndex = 4
        Me.btnEditNotes.TabStop = False
        Me.btnEditNotes.Text = "F4"
        Me.btnEditNotes.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnEditNotes, "Edit item comments / work instructions")
        Me.btnEditNotes.UseVisualStyleBackColor = False
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrint.Location = New System.Drawing.Point(1080, 3)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 64)
        Me.btnPrint.TabIndex = 8
        Me.btnPrint.TabStop = False
        Me.btnPrint.Text = "Ctrl + P"
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnPrint, "Print receipts and more...")
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'btnOpen
        '
        Me.btnOpen.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOpen.Location = New System.Drawing.Point(926, 3)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(75, 64)
        Me.btnOpen.TabIndex = 8
        Me.btnOpen.TabStop = False
        Me.btnOpen.Text = "Ctrl + O"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnOpen, "Open the till")
        Me.btnOpen.UseVisualStyleBackColor = False
        '
        'btnZero
        '
        Me.btnZero.BackColor = System.Drawing.SystemColors.Control
        Me.btnZero.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnZero.Image = CType(resources.GetObject("btnZero.Image"), System.Drawing.Image)
        Me.btnZero.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnZero.Location = New System.Drawing.Point(849, 3)
        Me.btnZero.Name = "btnZero"
        Me.btnZero.Size = New System.Drawing.Size(75, 64)
        Me.btnZero.TabIndex = 8
        Me.btnZero.TabStop = False
        Me.btnZero.Text = "Ctrl + Z"
        Me.btnZero.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnZero, "Cash up and zero the till")
        Me.btnZero.UseVisualStyleBackColor = False
        '
        'btnFloat
        '
        Me.btnFloat.BackColor = System.Drawing.SystemColors.Control
        Me.btnFloat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnFloat.Image = CType(resources.GetObject("btnFloat.Image"), System.Drawing.Image)
        Me.btnFloat.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFloat.Location = New System.Drawing.Point(772, 3)
        Me.btnFloat.Name = "btnFloat"
        Me.btnFloat.Size = New System.Drawing.Size(75, 64)
        Me.btnFloat.TabIndex = 8
        Me.btnFloat.TabStop = False
        Me.btnFloat.Text = "Ctrl + F"
        Me.btnFloat.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnFloat, "Enter / Add Float")
        Me.btnFloat.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClose.Location = New System.Drawing.Point(1236, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 64)
        Me.btnClose.TabIndex = 8
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "Esc"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnClose, "Close POS System")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnCustomer
        '
        Me.btnCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.btnCustomer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCustomer.Image = CType(resources.GetObject("btnCustomer.Image"), System.Drawing.Image)
        Me.btnCustomer.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCustomer.Location = New System.Drawing.Point(387, 3)
        Me.btnCustomer.Name = "btnCustomer"
        Me.btnCustomer.Size = New System.Drawing.Size(75, 64)
        Me.btnCustomer.TabIndex = 5
        Me.btnCustomer.TabStop = False
        Me.btnCustomer.Text = "F5"
        Me.btnCustomer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnCustomer, "Enter customer details")
        Me.btnCustomer.UseVisualStyleBackColor = False
        '
        'btnQty
        '
        Me.btnQty.BackColor = System.Drawing.SystemColors.Control
        Me.btnQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnQty.Image = CType(resources.GetObject("btnQty.Image"), System.Drawing.Image)
        Me.btnQty.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnQty.Location = New System.Drawing.Point(156, 3)
        Me.btnQty.Name = "btnQty"
        Me.btnQty.Size = New System.Drawing.Size(75, 64)
        Me.btnQty.TabIndex = 4
        Me.btnQty.TabStop = False
        Me.btnQty.Text = "F2"
        Me.btnQty.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnQty, "Change quantity of selected item...")
        Me.btnQty.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSearch.Location = New System.Drawing.Point(233, 3)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 64)
        Me.btnSearch.TabIndex = 4
        Me.btnSearch.TabStop = False
        Me.btnSearch.Text = "F3"
        Me.btnSearch.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnSearch, "Search for Product")
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'btnTotal
        '
        Me.btnTotal.BackColor = System.Drawing.SystemColors.Control
        Me.btnTotal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnTotal.Image = CType(resources.GetObject("btnTotal.Image"), System.Drawing.Image)
        Me.btnTotal.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTotal.Location = New System.Drawing.Point(695, 3)
        Me.btnTotal.Name = "btnTotal"
        Me.btnTotal.Size = New System.Drawing.Size(75, 64)
        Me.btnTotal.TabIndex = 6
        Me.btnTotal.TabStop = False
        Me.btnTotal.Text = "F12"
        Me.btnTotal.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnTotal, "Total the Sale")
        Me.btnTotal.UseVisualStyleBackColor = False
        '
        'txtSku
        '
        Me.txtSku.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSku.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtSku.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSku.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSku.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtSku.Location = New System.Drawing.Point(8, 22)
        Me.txtSku.Name = "txtSku"
        Me.txtSku.ReadOnly = True
        Me.txtSku.Size = New System.Drawing.Size(199, 35)
        Me.txtSku.TabIndex = 1
        '
        'lblSearchBoxHeading
        '
        Me.lblSearchBoxHeading.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSearchBoxHeading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblSearchBoxHeading.Location = New System.Drawing.Point(8, 63)
        Me.lblSearchBoxHeading.Name = "lblSearchBoxHeading"
        Me.lblSearchBoxHeading.Size = New System.Drawing.Size(128, 23)
        Me.lblSearchBoxHeading.TabIndex = 3
        Me.lblSearchBoxHeading.Text = "Enter SKU or Scan Item"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lblRemainingLabel)
        Me.GroupBox2.Controls.Add(Me.lblRemaining)
        Me.GroupBox2.Controls.Add(Me.lblClock)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.lblDepositLabel)
        Me.GroupBox2.Controls.Add(Me.lblDiscountLabel)
        Me.GroupBox2.Controls.Add(Me.lblDeposit)
        Me.GroupBox2.Controls.Add(Me.lblTotalWithDeposit)
        Me.GroupBox2.Controls.Add(Me.lblTotalWithDepositLabel)
        Me.GroupBox2.Controls.Add(Me.lblDiscount)
        Me.GroupBox2.Controls.Add(Me.lblTotalLabel)
        Me.GroupBox2.Controls.Add(Me.lblTotal)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(997, 112)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'lblRemainingLabel
        '
        Me.lblRemainingLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemainingLabel.BackColor = System.Drawing.Color.Black
        Me.lblRemainingLabel.ForeColor = System.Drawing.Color.Red
        Me.lblRemainingLabel.Location = New System.Drawing.Point(909, 80)
        Me.lblRemainingLabel.Name = "lblRemainingLabel"
        Me.lblRemainingLabel.Size = New System.Drawing.Size(72, 20)
        Me.lblRemainingLabel.TabIndex = 15
        Me.lblRemainingLabel.Text = "Balance"
        Me.lblRemainingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRemainingLabel.Visible = False
        '
        'lblRemaining
        '
        Me.lblRemaining.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRemaining.BackColor = System.Drawing.Color.Black
        Me.lblRemaining.Font = New System.Drawing.Font("Courier New", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblRemaining.ForeColor = System.Drawing.Color.Red
        Me.lblRemaining.Location = New System.Drawing.Point(685, 80)
        Me.lblRemaining.Name = "lblRemaining"
        Me.lblRemaining.Size = New System.Drawing.Size(216, 20)
        Me.lblRemaining.TabIndex = 14
        Me.lblRemaining.Text = "245.34"
        Me.lblRemaining.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRemaining.Visible = False
        '
        'lblClock
        '
        Me.lblClock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClock.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClock.ForeColor = System.Drawing.Color.White
        Me.lblClock.Location = New System.Drawing.Point(337, 16)
        Me.lblClock.Name = "lblClock"
        Me.lblClock.Size = New System.Drawing.Size(334, 28)
        Me.lblClock.TabIndex = 13
        Me.lblClock.Text = "02 April 2012 13:06:23"
        Me.lblClock.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblClock.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(9, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(321, 98)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'lblDepositLabel
        '
        Me.lblDepositLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDepositLabel.BackColor = System.Drawing.Color.Black
        Me.lblDepositLabel.ForeColor = System.Drawing.Color.Aqua
        Me.lblDepositLabel.Location = New System.Drawing.Point(909, 60)
        Me.lblDepositLabel.Name = "lblDepositLabel"
        Me.lblDepositLabel.Size = New System.Drawing.Size(72, 20)
        Me.lblDepositLabel.TabIndex = 10
        Me.lblDepositLabel.Text = "Deposit Paid"
        Me.lblDepositLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDepositLabel.Visible = False
        '
        'lblDiscountLabel
        '
        Me.lblDiscountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiscountLabel.BackColor = System.Drawing.Color.Black
        Me.lblDiscountLabel.ForeColor = System.Drawing.Color.Yellow
        Me.lblDiscountLabel.Location = New System.Drawing.Point(909, 40)
        Me.lblDiscountLabel.Name = "lblDiscountLabel"
        Me.lblDiscountLabel.Size = New System.Drawing.Size(72, 20)
        Me.lblDiscountLabel.TabIndex = 9
        Me.lblDiscountLabel.Text = "Discount"
        Me.lblDiscountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDiscountLabel.Visible = False
        '
        'lblDeposit
        '
        Me.lblDeposit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDeposit.BackColor = System.Drawing.Color.Black
        Me.lblDeposit.Font = New System.Drawing.Font("Courier New", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblDeposit.ForeColor = System.Drawing.Color.Aqua
        Me.lblDeposit.Location = New System.Drawing.Point(685, 60)
        Me.lblDeposit.Name = "lblDeposit"
        Me.lblDeposit.Size = New System.Drawing.Size(216, 20)
        Me.lblDeposit.TabIndex = 7
        Me.lblDeposit.Text = "245.34"
        Me.lblDeposit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDeposit.Visible = False
        '
        'lblTotalWithDeposit
        '
        Me.lblTotalWithDeposit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalWithDeposit.BackColor = System.Drawing.Color.Black
        Me.lblTotalWithDeposit.Font = New System.Drawing.Font("Courier New", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotalWithDeposit.ForeColor = System.Drawing.Color.Lime
        Me.lblTotalWithDeposit.Location = New System.Drawing.Point(685, 20)
        Me.lblTotalWithDeposit.Name = "lblTotalWithDeposit"
        Me.lblTotalWithDeposit.Size = New System.Drawing.Size(216, 22)
        Me.lblTotalWithDeposit.TabIndex = 8
        Me.lblTotalWithDeposit.Text = "245.34"
        Me.lblTotalWithDeposit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTotalWithDeposit.Visible = False
        '
        'lblTotalWithDepositLabel
        '
        Me.lblTotalWithDepositLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalWithDepositLabel.BackColor = System.Drawing.Color.Black
        Me.lblTotalWithDepositLabel.ForeColor = System.Drawing.Color.Lime
        Me.lblTotalWithDepositLabel.Location = New System.Drawing.Point(909, 20)
        Me.lblTotalWithDepositLabel.Name = "lblTotalWithDepositLabel"
        Me.lblTotalWithDepositLabel.Size = New System.Drawing.Size(72, 20)
        Me.lblTotalWithDepositLabel.TabIndex = 9
        Me.lblTotalWithDepositLabel.Text = "Total"
        Me.lblTotalWithDepositLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTotalWithDepositLabel.Visible = False
        '
        'lblDiscount
        '
        Me.lblDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiscount.BackColor = System.Drawing.Color.Black
        Me.lblDiscount.Font = New System.Drawing.Font("Courier New", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblDiscount.ForeColor = System.Drawing.Color.Yellow
        Me.lblDiscount.Location = New System.Drawing.Point(685, 40)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Size = New System.Drawing.Size(216, 20)
        Me.lblDiscount.TabIndex = 8
        Me.lblDiscount.Text = "245.34"
        Me.lblDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDiscount.Visible = False
        '
        'lblTotalLabel
        '
        Me.lblTotalLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalLabel.BackColor = System.Drawing.Color.Black
        Me.lblTotalLabel.ForeColor = System.Drawing.Color.Lime
        Me.lblTotalLabel.Location = New System.Drawing.Point(909, 80)
        Me.lblTotalLabel.Name = "lblTotalLabel"
        Me.lblTotalLabel.Size = New System.Drawing.Size(72, 16)
        Me.lblTotalLabel.TabIndex = 1
        Me.lblTotalLabel.Text = "Total Due"
        Me.lblTotalLabel.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.BackColor = System.Drawing.Color.Black
        Me.lblTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal.Font = New System.Drawing.Font("Courier New", 34.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.Color.Lime
        Me.lblTotal.Location = New System.Drawing.Point(677, 16)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(312, 88)
        Me.lblTotal.TabIndex = 0
        Me.lblTotal.Text = "0.00"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbStandard
        '
        Me.gbStandard.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbStandard.Controls.Add(Me.pnHelp)
        Me.gbStandard.Controls.Add(Me.lblQty)
        Me.gbStandard.Controls.Add(Me.Label1)
        Me.gbStandard.Controls.Add(Me.GroupBox4)
        Me.gbStandard.Controls.Add(Me.lblSkuColumnHeading)
        Me.gbStandard.Controls.Add(Me.ListView1)
        Me.gbStandard.Controls.Add(Me.lblDescriptionColumnHeading)
        Me.gbStandard.Controls.Add(Me.lblPriceEach)
        Me.gbStandard.Controls.Add(Me.lblTotalColumnHeading)
        Me.gbStandard.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbStandard.Location = New System.Drawing.Point(16, 152)
        Me.gbStandard.Name = "gbStandard"
        Me.gbStandard.Size = New System.Drawing.Size(981, 426)
        Me.gbStandard.TabIndex = 1
        Me.gbStandard.TabStop = False
        '
        'pnHelp
        '
        Me.pnHelp.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.pnHelp.Controls.Add(Me.Panel3)
        Me.pnHelp.Controls.Add(Me.Label2)
        Me.pnHelp.Controls.Add(Me.PictureBox2)
        Me.pnHelp.Controls.Add(Me.txtGenHelp)
        Me.pnHelp.Controls.Add(Me.ShapeContainer1)
        Me.pnHelp.Location = New System.Drawing.Point(27, 54)
        Me.pnHelp.Name = "pnHelp"
        Me.pnHelp.Size = New System.Drawing.Size(922, 237)
        Me.pnHelp.TabIndex = 9
        Me.pnHelp.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.PictureBox9)
        Me.Panel3.Controls.Add(Me.PictureBox8)
        Me.Panel3.Controls.Add(Me.PictureBox7)
        Me.Panel3.Controls.Add(Me.PictureBox6)
        Me.Panel3.Controls.Add(Me.PictureBox5)
        Me.Panel3.Controls.Add(Me.PictureBox10)
        Me.Panel3.Controls.Add(Me.PictureBox4)
        Me.Panel3.Controls.Add(Me.PictureBox3)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Location = New System.Drawing.Point(379, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(262, 204)
        Me.Panel3.TabIndex = 11
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(7, 174)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox9.TabIndex = 3
        Me.PictureBox9.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(7, 152)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox8.TabIndex = 3
        Me.PictureBox8.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(7, 130)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox7.TabIndex = 3
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(7, 108)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox6.TabIndex = 3
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(7, 86)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox5.TabIndex = 3
        Me.PictureBox5.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(7, 64)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox10.TabIndex = 3
        Me.PictureBox10.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(7, 43)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox4.TabIndex = 3
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(7, 21)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox3.TabIndex = 3
        Me.PictureBox3.TabStop = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(30, 153)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(19, 13)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "F6"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(30, 175)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "F7"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(30, 131)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(19, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "F5"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(30, 109)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(19, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "F4"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(30, 87)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(19, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "F3"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(30, 65)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(19, 13)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "F2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(30, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(19, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "F1"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(63, 153)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(131, 13)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Discount selected product"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(63, 131)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(107, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Pick or add customer"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(63, 175)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(166, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Refund or return selected product"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(63, 109)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(183, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Add notes or serial number to product"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(63, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(149, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Search && add products to sale"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Enter"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(63, 65)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(138, 13)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Change qty of selected item"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(63, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Display this help"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(63, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Accept the entered SKU"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Keys and Buttons"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(36, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 29)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "POS Help"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 9)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(28, 28)
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'txtGenHelp
        '
        Me.txtGenHelp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGenHelp.BackColor = System.Drawing.Color.White
        Me.txtGenHelp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtGenHelp.ForeColor = System.Drawing.Color.Black
        Me.txtGenHelp.Location = New System.Drawing.Point(42, 49)
        Me.txtGenHelp.Multiline = True
        Me.txtGenHelp.Name = "txtGenHelp"
        Me.txtGenHelp.ReadOnly = True
        Me.txtGenHelp.Size = New System.Drawing.Size(324, 179)
        Me.txtGenHelp.TabIndex = 8
        Me.txtGenHelp.Text = resources.GetString("txtGenHelp.Text")
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Controls.Add(Me.Panel4)
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(922, 237)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.PictureBox11)
        Me.Panel4.Controls.Add(Me.PictureBox17)
        Me.Panel4.Controls.Add(Me.PictureBox18)
        Me.Panel4.Controls.Add(Me.PictureBox12)
        Me.Panel4.Controls.Add(Me.PictureBox13)
        Me.Panel4.Controls.Add(Me.PictureBox14)
        Me.Panel4.Controls.Add(Me.PictureBox15)
        Me.Panel4.Controls.Add(Me.PictureBox16)
        Me.Panel4.Controls.Add(Me.Label34)
        Me.Panel4.Controls.Add(Me.Label36)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Controls.Add(Me.Label33)
        Me.Panel4.Controls.Add(Me.Label35)
        Me.Panel4.Controls.Add(Me.Label26)
        Me.Panel4.Controls.Add(Me.Label27)
        Me.Panel4.Controls.Add(Me.Label28)
        Me.Panel4.Controls.Add(Me.Label29)
        Me.Panel4.Controls.Add(Me.Label30)
        Me.Panel4.Controls.Add(Me.Label31)
        Me.Panel4.Controls.Add(Me.Label32)
        Me.Panel4.Location = New System.Drawing.Point(647, 24)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(262, 204)
        Me.Panel4.TabIndex = 11
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(7, 174)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox11.TabIndex = 3
        Me.PictureBox11.TabStop = False
        '
        'PictureBox17
        '
        Me.PictureBox17.Image = CType(resources.GetObject("PictureBox17.Image"), System.Drawing.Image)
        Me.PictureBox17.Location = New System.Drawing.Point(7, 152)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox17.TabIndex = 3
        Me.PictureBox17.TabStop = False
        '
        'PictureBox18
        '
        Me.PictureBox18.Image = CType(resources.GetObject("PictureBox18.Image"), System.Drawing.Image)
        Me.PictureBox18.Location = New System.Drawing.Point(7, 130)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox18.TabIndex = 3
        Me.PictureBox18.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(7, 109)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox12.TabIndex = 3
        Me.PictureBox12.TabStop = False
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = CType(resources.GetObject("PictureBox13.Image"), System.Drawing.Image)
        Me.PictureBox13.Location = New System.Drawing.Point(7, 87)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox13.TabIndex = 3
        Me.PictureBox13.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.Image = CType(resources.GetObject("PictureBox14.Image"), System.Drawing.Image)
        Me.PictureBox14.Location = New System.Drawing.Point(7, 65)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox14.TabIndex = 3
        Me.PictureBox14.TabStop = False
        '
        'PictureBox15
        '
        Me.PictureBox15.Image = CType(resources.GetObject("PictureBox15.Image"), System.Drawing.Image)
        Me.PictureBox15.Location = New System.Drawing.Point(7, 43)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox15.TabIndex = 3
        Me.PictureBox15.TabStop = False
        '
        'PictureBox16
        '
        Me.PictureBox16.Image = CType(resources.GetObject("PictureBox16.Image"), System.Drawing.Image)
        Me.PictureBox16.Location = New System.Drawing.Point(7, 21)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox16.TabIndex = 3
        Me.PictureBox16.TabStop = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(30, 153)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(41, 13)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "Ctrl + P"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(30, 131)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(41, 13)
        Me.Label36.TabIndex = 5
        Me.Label36.Text = "Ctrl + X"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(30, 175)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(25, 13)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "Esc"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(30, 110)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(42, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Ctrl + O"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(30, 88)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(41, 13)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "Ctrl + Z"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(30, 66)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 13)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Ctrl + F"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(30, 44)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(25, 13)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "F12"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(79, 153)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(124, 13)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Print receipts and more..."
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(79, 131)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(116, 13)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = "Cancel the current sale"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(79, 175)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(111, 13)
        Me.Label26.TabIndex = 4
        Me.Label26.Text = "Close the POS system"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(79, 110)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(63, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "Open the till"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(79, 88)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(108, 13)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Cash up && zero the till"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(79, 66)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(73, 13)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Add float to till"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(30, 22)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(19, 13)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "F9"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(79, 44)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(159, 13)
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "Total the sale and take payment"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(79, 22)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(89, 13)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Load / Save sale"
        '
        'RectangleShape1
        '
        Me.RectangleShape1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RectangleShape1.BorderColor = System.Drawing.Color.Gray
        Me.RectangleShape1.BorderWidth = 3
        Me.RectangleShape1.CornerRadius = 5
        Me.RectangleShape1.FillColor = System.Drawing.Color.White
        Me.RectangleShape1.FillGradientColor = System.Drawing.Color.LemonChiffon
        Me.RectangleShape1.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.RectangleShape1.Location = New System.Drawing.Point(1, 2)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(918, 232)
        '
        'lblQty
        '
        Me.lblQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblQty.AutoSize = True
        Me.lblQty.Enabled = False
        Me.lblQty.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQty.ForeColor = System.Drawing.Color.Black
        Me.lblQty.Location = New System.Drawing.Point(648, 8)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(57, 30)
        Me.lblQty.TabIndex = 6
        Me.lblQty.Text = "Qty"
        Me.lblQty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(24, 322)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(338, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Press F4 to Enter Item Comments / Work Instructions / Serial Number"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.TextBox1)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Location = New System.Drawing.Point(8, 322)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(965, 96)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(8, 16)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(949, 72)
        Me.TextBox1.TabIndex = 3
        '
        'lblSkuColumnHeading
        '
        Me.lblSkuColumnHeading.AutoSize = True
        Me.lblSkuColumnHeading.Enabled = False
        Me.lblSkuColumnHeading.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSkuColumnHeading.ForeColor = System.Drawing.Color.Black
        Me.lblSkuColumnHeading.Location = New System.Drawing.Point(8, 8)
        Me.lblSkuColumnHeading.Name = "lblSkuColumnHeading"
        Me.lblSkuColumnHeading.Size = New System.Drawing.Size(68, 30)
        Me.lblSkuColumnHeading.TabIndex = 1
        Me.lblSkuColumnHeading.Text = "SKU"
        Me.lblSkuColumnHeading.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader6, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ListView1.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Location = New System.Drawing.Point(8, 40)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(965, 274)
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "SKU"
        Me.ColumnHeader1.Width = 105
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Description"
        Me.ColumnHeader2.Width = 540
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Qty"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Price Ea."
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 130
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Total"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 135
        '
        'lblDescriptionColumnHeading
        '
        Me.lblDescriptionColumnHeading.AutoSize = True
        Me.lblDescriptionColumnHeading.Enabled = False
        Me.lblDescriptionColumnHeading.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescriptionColumnHeading.ForeColor = System.Drawing.Color.Black
        Me.lblDescriptionColumnHeading.Location = New System.Drawing.Point(112, 8)
        Me.lblDescriptionColumnHeading.Name = "lblDescriptionColumnHeading"
        Me.lblDescriptionColumnHeading.Size = New System.Drawing.Size(157, 30)
        Me.lblDescriptionColumnHeading.TabIndex = 1
        Me.lblDescriptionColumnHeading.Text = "Description"
        Me.lblDescriptionColumnHeading.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPriceEach
        '
        Me.lblPriceEach.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceEach.AutoSize = True
        Me.lblPriceEach.Enabled = False
        Me.lblPriceEach.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceEach.ForeColor = System.Drawing.Color.Black
        Me.lblPriceEach.Location = New System.Drawing.Point(761, 8)
        Me.lblPriceEach.Name = "lblPriceEach"
        Me.lblPriceEach.Size = New System.Drawing.Size(74, 30)
        Me.lblPriceEach.TabIndex = 1
        Me.lblPriceEach.Text = "Each"
        Me.lblPriceEach.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalColumnHeading
        '
        Me.lblTotalColumnHeading.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalColumnHeading.AutoSize = True
        Me.lblTotalColumnHeading.Enabled = False
        Me.lblTotalColumnHeading.Font = New System.Drawing.Font("Arial", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalColumnHeading.ForeColor = System.Drawing.Color.Black
        Me.lblTotalColumnHeading.Location = New System.Drawing.Point(897, 8)
        Me.lblTotalColumnHeading.Name = "lblTotalColumnHeading"
        Me.lblTotalColumnHeading.Size = New System.Drawing.Size(74, 30)
        Me.lblTotalColumnHeading.TabIndex = 1
        Me.lblTotalColumnHeading.Text = "Total"
        Me.lblTotalColumnHeading.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblWarning.AutoSize = True
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(360, 6)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(276, 24)
        Me.lblWarning.TabIndex = 3
        Me.lblWarning.Text = "This is where the warnings go..."
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'lblOrderNumber
        '
        Me.lblOrderNumber.Enabled = False
        Me.lblOrderNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.lblOrderNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblOrderNumber.Location = New System.Drawing.Point(11, 126)
        Me.lblOrderNumber.Name = "lblOrderNumber"
        Me.lblOrderNumber.Size = New System.Drawing.Size(336, 23)
        Me.lblOrderNumber.TabIndex = 5
        Me.lblOrderNumber.Text = "The Order Number"
        Me.lblOrderNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOrderNumber.Visible = False
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustomerName.AutoSize = True
        Me.lblCustomerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.lblCustomerName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblCustomerName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCustomerName.ImageList = Me.ImageList1
        Me.lblCustomerName.Location = New System.Drawing.Point(801, 125)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(194, 24)
        Me.lblCustomerName.TabIndex = 6
        Me.lblCustomerName.Text = "            Mr Oliver Twist"
        Me.lblCustomerName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCustomerName.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "hardhat.png")
        '
        'imgWarning2
        '
        Me.imgWarning2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.imgWarning2.Image = CType(resources.GetObject("imgWarning2.Image"), System.Drawing.Image)
        Me.imgWarning2.Location = New System.Drawing.Point(554, 3)
        Me.imgWarning2.Name = "imgWarning2"
        Me.imgWarning2.Size = New System.Drawing.Size(24, 24)
        Me.imgWarning2.TabIndex = 4
        Me.imgWarning2.TabStop = False
        '
        'imgWarning
        '
        Me.imgWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgWarning.Image = CType(resources.GetObject("imgWarning.Image"), System.Drawing.Image)
        Me.imgWarning.Location = New System.Drawing.Point(410, 3)
        Me.imgWarning.Name = "imgWarning"
        Me.imgWarning.Size = New System.Drawing.Size(32, 24)
        Me.imgWarning.TabIndex = 2
        Me.imgWarning.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.lblOrderNumber)
        Me.Panel1.Controls.Add(Me.lblCustomerName)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1013, 157)
        Me.Panel1.TabIndex = 8
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tlpCancellableWarnings)
        Me.Panel2.Controls.Add(Me.tlpWarnings)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 584)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1013, 146)
        Me.Panel2.TabIndex = 9
        '
        'tlpCancellableWarnings
        '
        Me.tlpCancellableWarnings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpCancellableWarnings.ColumnCount = 3
        Me.tlpCancellableWarnings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpCancellableWarnings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpCancellableWarnings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpCancellableWarnings.Controls.Add(Me.imgWarning, 0, 0)
        Me.tlpCancellableWarnings.Controls.Add(Me.hlCancellableWarning, 1, 0)
        Me.tlpCancellableWarnings.Controls.Add(Me.imgWarning2, 2, 0)
        Me.tlpCancellableWarnings.Location = New System.Drawing.Point(9, 5)
        Me.tlpCancellableWarnings.Name = "tlpCancellableWarnings"
        Me.tlpCancellableWarnings.RowCount = 1
        Me.tlpCancellableWarnings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCancellableWarnings.Size = New System.Drawing.Size(997, 30)
        Me.tlpCancellableWarnings.TabIndex = 6
        Me.tlpCancellableWarnings.Visible = False
        '
        'hlCancellableWarning
        '
        Me.hlCancellableWarning.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.hlCancellableWarning.AutoSize = True
        Me.hlCancellableWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlCancellableWarning.Location = New System.Drawing.Point(448, 3)
        Me.hlCancellableWarning.Name = "hlCancellableWarning"
        Me.hlCancellableWarning.Size = New System.Drawing.Size(100, 24)
        Me.hlCancellableWarning.TabIndex = 5
        Me.hlCancellableWarning.TabStop = True
        Me.hlCancellableWarning.Text = "LinkLabel1"
        Me.hlCancellableWarning.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tlpWarnings
        '
        Me.tlpWarnings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpWarnings.ColumnCount = 3
        Me.tlpWarnings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpWarnings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpWarnings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpWarnings.Controls.Add(Me.imgWarning3, 0, 0)
        Me.tlpWarnings.Controls.Add(Me.imgWarning4, 2, 0)
        Me.tlpWarnings.Controls.Add(Me.lblWarning, 1, 0)
        Me.tlpWarnings.Location = New System.Drawing.Point(9, 5)
        Me.tlpWarnings.Name = "tlpWarnings"
        Me.tlpWarnings.RowCount = 1
        Me.tlpWarnings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpWarnings.Size = New System.Drawing.Size(997, 30)
        Me.tlpWarnings.TabIndex = 6
        Me.tlpWarnings.Visible = False
        '
        'imgWarning3
        '
        Me.imgWarning3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgWarning3.Image = CType(resources.GetObject("imgWarning3.Image"), System.Drawing.Image)
        Me.imgWarning3.Location = New System.Drawing.Point(322, 3)
        Me.imgWarning3.Name = "imgWarning3"
        Me.imgWarning3.Size = New System.Drawing.Size(32, 24)
        Me.imgWarning3.TabIndex = 2
        Me.imgWarning3.TabStop = False
        '
        'imgWarning4
        '
        Me.imgWarning4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.imgWarning4.Image = CType(resources.GetObject("imgWarning4.Image"), System.Drawing.Image)
        Me.imgWarning4.Location = New System.Drawing.Point(642, 3)
        Me.imgWarning4.Name = "imgWarning4"
        Me.imgWarning4.Size = New System.Drawing.Size(24, 24)
        Me.imgWarning4.TabIndex = 4
        Me.imgWarning4.TabStop = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 30000
        '
        'timScrollAnimate
        '
        Me.timScrollAnimate.Interval = 33
        '
        'timClock
        '
        Me.timClock.Enabled = True
        Me.timClock.Interval = 1000
        '
        'frmPOSMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 730)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.gbStandard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmPOSMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Point of Sale"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnButtons.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbStandard.ResumeLayout(False)
        Me.gbStandard.PerformLayout()
        Me.pnHelp.ResumeLayout(False)
        Me.pnHelp.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ShapeContainer1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.imgWarning2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.tlpCancellableWarnings.ResumeLayout(False)
        Me.tlpCancellableWarnings.PerformLayout()
        Me.tlpWarnings.ResumeLayout(False)
        Me.tlpWarnings.PerformLayout()
        CType(Me.imgWarning3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgWarning4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
