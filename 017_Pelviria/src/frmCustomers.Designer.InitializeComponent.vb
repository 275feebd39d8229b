Partial Class frmCustomers
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomers))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.ListView1 = New Pelviria.frmCustomers.listview_NoFlicker()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditCustomerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewCustomerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteCustomerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RaiseOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChooseColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PleaseWaitMenuLoadingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.pnBottom = New System.Windows.Forms.Panel()
        Me.pnCustomerLowerRight = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpOrderHistory = New System.Windows.Forms.TabPage()
        Me.lvCustomersOrders = New System.Windows.Forms.ListView()
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cxmOrderHistory = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CreateCopyOfSelectedOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tpDocuments = New System.Windows.Forms.TabPage()
        Me.tpHistory = New System.Windows.Forms.TabPage()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.pnCustomerNotes = New System.Windows.Forms.Panel()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cxmDocumentsListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenContainingFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyFolderPathToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ilDocumentList = New System.Windows.Forms.ImageList(Me.components)
        Me.SqlSelectCommand3 = New System.Data.SqlClient.SqlCommand()
        Me.spBottom = New System.Windows.Forms.Splitter()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.CustomersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewCustomersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslSearch = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbReset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ddlCustomerRelationship = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ddlCustomerType = New System.Windows.Forms.ToolStripComboBox()
        Me.tsdPrint = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbShowInfoPane = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.pnBottom.SuspendLayout()
        Me.pnCustomerLowerRight.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpOrderHistory.SuspendLayout()
        Me.cxmOrderHistory.SuspendLayout()
        Me.pnCustomerNotes.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.cxmDocumentsListView.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        Me.ImageList1.Images.SetKeyName(0, "user_view.png")
        Me.ImageList1.Images.SetKeyName(1, "user_add.png")
        Me.ImageList1.Images.SetKeyName(2, "user_delete.png")
        Me.ImageList1.Images.SetKeyName(3, "find.png")
        Me.ImageList1.Images.SetKeyName(4, "find_previous.png")
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 405)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(776, 22)
        Me.StatusBar1.TabIndex = 2
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 759
        '
        'ListView1
        '
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(776, 209)
        Me.ListView1.TabIndex = 5
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.VirtualMode = True
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "No."
        Me.ColumnHeader1.Width = 61
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Company Name"
        Me.ColumnHeader2.Width = 131
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "First Name"
        Me.ColumnHeader3.Width = 88
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Surname"
        Me.ColumnHeader4.Width = 82
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Telephone"
        Me.ColumnHeader5.Width = 80
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Town"
        Me.ColumnHeader6.Width = 70
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "County"
        Me.ColumnHeader7.Width = 64
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Postcode"
        Me.ColumnHeader8.Width = 100
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "eMail"
        Me.ColumnHeader9.Width = 100
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditCustomerToolStripMenuItem, Me.AddNewCustomerToolStripMenuItem, Me.DeleteCustomerToolStripMenuItem, Me.ToolStripMenuItem2, Me.RaiseOrderToolStripMenuItem, Me.ToolStripSeparator3, Me.PrintToolStripMenuItem, Me.ToolStripMenuItem4, Me.ChooseColumnsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(216, 154)
        '
        'EditCustomerToolStripMenuItem
        '
        Me.EditCustomerToolStripMenuItem.Image = CType(resources.GetObject("EditCustomerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditCustomerToolStripMenuItem.Name = "EditCustomerToolStripMenuItem"
        Me.EditCustomerToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.EditCustomerToolStripMenuItem.Text = "&Edit Customer..."
        '
        'AddNewCustomerToolStripMenuItem
        '
        Me.AddNewCustomerToolStripMenuItem.Image = CType(resources.GetObject("AddNewCustomerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddNewCustomerToolStripMenuItem.Name = "AddNewCustomerToolStripMenuItem"
        Me.AddNewCustomerToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.AddNewCustomerToolStripMenuItem.Text = "&Add New  Customer..."
        '
        'DeleteCustomerToolStripMenuItem
        '
        Me.DeleteCustomerToolStripMenuItem.Image = CType(resources.GetObject("DeleteCustomerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteCustomerToolStripMenuItem.Name = "DeleteCustomerToolStripMenuItem"
        Me.DeleteCustomerToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.DeleteCustomerToolStripMenuItem.Text = "&Delete Customer..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(212, 6)
        '
        'RaiseOrderToolStripMenuItem
        '
        Me.RaiseOrderToolStripMenuItem.Image = CType(resources.GetObject("RaiseOrderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RaiseOrderToolStripMenuItem.Name = "RaiseOrderToolStripMenuItem"
        Me.RaiseOrderToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.RaiseOrderToolStripMenuItem.Text = "&Create New Quote/Order..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(212, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = My.Resources.Resources.printer2
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(212, 6)
        '
        'ChooseColumnsToolStripMenuItem
        '
        Me.ChooseColumnsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PleaseWaitMenuLoadingToolStripMenuItem})
        Me.ChooseColumnsToolStripMenuItem.Image = CType(resources.GetObject("ChooseColumnsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ChooseColumnsToolStripMenuItem.Name = "ChooseColumnsToolStripMenuItem"
        Me.ChooseColumnsToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.ChooseColumnsToolStripMenuItem.Text = "Ch&oose Columns"
        '
        'PleaseWaitMenuLoadingToolStripMenuItem
        '
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Name = "PleaseWaitMenuLoadingToolStripMenuItem"
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Text = "Please wait - menu loading..."
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem10, Me.MenuItem9, Me.MenuItem11})
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 0
        Me.MenuItem10.Text = "&Edit Customer"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        Me.MenuItem9.Text = "&Add New  Customer"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 2
        Me.MenuItem11.Text = "&Delete Customer"
        '
        'pnBottom
        '
        Me.pnBottom.Controls.Add(Me.pnCustomerLowerRight)
        Me.pnBottom.Controls.Add(Me.Splitter2)
        Me.pnBottom.Controls.Add(Me.pnCustomerNotes)
        Me.pnBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnBottom.Location = New System.Drawing.Point(0, 212)
        Me.pnBottom.Name = "pnBottom"
        Me.pnBottom.Size = New System.Drawing.Size(776, 193)
        Me.pnBottom.TabIndex = 6
        '
        'pnCustomerLowerRight
        '
        Me.pnCustomerLowerRight.Controls.Add(Me.TabControl1)
        Me.pnCustomerLowerRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnCustomerLowerRight.Location = New System.Drawing.Point(280, 0)
        Me.pnCustomerLowerRight.Name = "pnCustomerLowerRight"
        Me.pnCustomerLowerRight.Size = New System.Drawing.Size(496, 193)
        Me.pnCustomerLowerRight.TabIndex = 2
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpHistory)
        Me.TabControl1.Controls.Add(Me.tpDocuments)
        Me.TabControl1.Controls.Add(Me.tpOrderHistory)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(496, 193)
        Me.TabControl1.TabIndex = 2
        '
        'tpOrderHistory
        '
        Me.tpOrderHistory.Controls.Add(Me.lvCustomersOrders)
        Me.tpOrderHistory.Location = New System.Drawing.Point(4, 22)
        Me.tpOrderHistory.Name = "tpOrderHistory"
        Me.tpOrderHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOrderHistory.Size = New System.Drawing.Size(488, 167)
        Me.tpOrderHistory.TabIndex = 0
        Me.tpOrderHistory.Text = "Order History"
        Me.tpOrderHistory.UseVisualStyleBackColor = True
        '
        'lvCustomersOrders
        '
        Me.lvCustomersOrders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12})
        Me.lvCustomersOrders.ContextMenuStrip = Me.cxmOrderHistory
        Me.lvCustomersOrders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCustomersOrders.FullRowSelect = True
        Me.lvCustomersOrders.GridLines = True
        Me.lvCustomersOrders.Location = New System.Drawing.Point(3, 3)
        Me.lvCustomersOrders.MultiSelect = False
        Me.lvCustomersOrders.Name = "lvCustomersOrders"
        Me.lvCustomersOrders.Size = New System.Drawing.Size(482, 161)
        Me.lvCustomersOrders.TabIndex = 1
        Me.lvCustomersOrders.UseCompatibleStateImageBehavior = False
        Me.lvCustomersOrders.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "No."
        Me.ColumnHeader10.Width = 70
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Date"
        Me.ColumnHeader11.Width = 85
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Comments"
        Me.ColumnHeader12.Width = 215
        '
        'cxmOrderHistory
        '
        Me.cxmOrderHistory.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateCopyOfSelectedOrderToolStripMenuItem})
        Me.cxmOrderHistory.Name = "cxmOrderHistory"
        Me.cxmOrderHistory.Size = New System.Drawing.Size(234, 26)
        '
        'CreateCopyOfSelectedOrderToolStripMenuItem
        '
        Me.CreateCopyOfSelectedOrderToolStripMenuItem.Image = CType(resources.GetObject("CreateCopyOfSelectedOrderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CreateCopyOfSelectedOrderToolStripMenuItem.Name = "CreateCopyOfSelectedOrderToolStripMenuItem"
        Me.CreateCopyOfSelectedOrderToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.CreateCopyOfSelectedOrderToolStripMenuItem.Text = "Create &Copy of Selected Order"
        '
        'tpDocuments
        '
        Me.tpDocuments.Location = New System.Drawing.Point(4, 22)
        Me.tpDocuments.Name = "tpDocuments"
        Me.tpDocuments.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDocuments.Size = New System.Drawing.Size(488, 167)
        Me.tpDocuments.TabIndex = 1
        Me.tpDocuments.Text = "Documents"
        Me.tpDocuments.UseVisualStyleBackColor = True
        '
        'tpHistory
        '
        Me.tpHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpHistory.Location = New System.Drawing.Point(4, 22)
        Me.tpHistory.Name = "tpHistory"
        Me.tpHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHistory.Size = New System.Drawing.Size(488, 167)
        Me.tpHistory.TabIndex = 2
        Me.tpHistory.Text = "Product Sales History"
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(277, 0)
        Me.Splitter2.MinSize = 50
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 193)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'pnCustomerNotes
        '
        Me.pnCustomerNotes.Controls.Add(Me.txtNotes)
        Me.pnCustomerNotes.Controls.Add(Me.Panel5)
        Me.pnCustomerNotes.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnCustomerNotes.Location = New System.Drawing.Point(0, 0)
        Me.pnCustomerNotes.Name = "pnCustomerNotes"
        Me.pnCustomerNotes.Size = New System.Drawing.Size(277, 193)
        Me.pnCustomerNotes.TabIndex = 0
        '
        'txtNotes
        '
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Location = New System.Drawing.Point(0, 24)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ReadOnly = True
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(277, 169)
        Me.txtNotes.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Control
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(277, 24)
        Me.Panel5.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Notes"
        '
        'cxmDocumentsListView
        '
        Me.cxmDocumentsListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.DeleteToolStripMenuItem1, Me.ToolStripMenuItem3, Me.OpenContainingFolderToolStripMenuItem, Me.CopyFolderPathToClipboardToolStripMenuItem})
        Me.cxmDocumentsListView.Name = "cxmDocumentsListView"
        Me.cxmDocumentsListView.Size = New System.Drawing.Size(235, 98)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(234, 22)
        Me.DeleteToolStripMenuItem1.Text = "&Delete"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(231, 6)
        '
        'OpenContainingFolderToolStripMenuItem
        '
        Me.OpenContainingFolderToolStripMenuItem.Image = CType(resources.GetObject("OpenContainingFolderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenContainingFolderToolStripMenuItem.Name = "OpenContainingFolderToolStripMenuItem"
        Me.OpenContainingFolderToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.OpenContainingFolderToolStripMenuItem.Text = "Open &Containing Folder"
        '
        'CopyFolderPathToClipboardToolStripMenuItem
        '
        Me.CopyFolderPathToClipboardToolStripMenuItem.Image = CType(resources.GetObject("CopyFolderPathToClipboardToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyFolderPathToClipboardToolStripMenuItem.Name = "CopyFolderPathToClipboardToolStripMenuItem"
        Me.CopyFolderPathToClipboardToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.CopyFolderPathToClipboardToolStripMenuItem.Text = "Copy &Folder Path to Clipboard"
        '
        'ilDocumentList
        '
        Me.ilDocumentList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilDocumentList.ImageSize = New System.Drawing.Size(20, 20)
        Me.ilDocumentList.TransparentColor = System.Drawing.Color.Transparent
        '
        'spBottom
        '
        Me.spBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.spBottom.Location = New System.Drawing.Point(0, 209)
        Me.spBottom.Name = "spBottom"
        Me.spBottom.Size = New System.Drawing.Size(776, 3)
        Me.spBottom.TabIndex = 7
        Me.spBottom.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomersToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 29)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(84, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'CustomersToolStripMenuItem
        '
        Me.CustomersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewCustomersToolStripMenuItem, Me.ToolStripMenuItem1, Me.EditToolStripMenuItem, Me.NewToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.CustomersToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CustomersToolStripMenuItem.Name = "CustomersToolStripMenuItem"
        Me.CustomersToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.CustomersToolStripMenuItem.Text = "&Customers"
        '
        'ViewCustomersToolStripMenuItem
        '
        Me.ViewCustomersToolStripMenuItem.Image = CType(resources.GetObject("ViewCustomersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewCustomersToolStripMenuItem.Name = "ViewCustomersToolStripMenuItem"
        Me.ViewCustomersToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.ViewCustomersToolStripMenuItem.Text = "&View Customers"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(206, 6)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Image = CType(resources.GetObject("EditToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.EditToolStripMenuItem.Text = "&Edit Selected Customer"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.NewToolStripMenuItem.Text = "&Add New Customer"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.DeleteToolStripMenuItem.Text = "&Delete Selected Customer"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAdd, Me.tsbEdit, Me.tsbDelete, Me.ToolStripSeparator1, Me.tslSearch, Me.tstxtSearch, Me.tsbSearch, Me.tsbReset, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.ddlCustomerRelationship, Me.ToolStripLabel2, Me.ddlCustomerType, Me.tsdPrint, Me.ToolStripSeparator4, Me.tsbShowInfoPane, Me.ToolStripSeparator5, Me.tsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(776, 29)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbAdd
        '
        Me.tsbAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAdd.Image = CType(resources.GetObject("tsbAdd.Image"), System.Drawing.Image)
        Me.tsbAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAdd.Name = "tsbAdd"
        Me.tsbAdd.Size = New System.Drawing.Size(23, 26)
        Me.tsbAdd.Text = "Add Customer"
        '
        'tsbEdit
        '
        Me.tsbEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEdit.Image = CType(resources.GetObject("tsbEdit.Image"), System.Drawing.Image)
        Me.tsbEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEdit.Name = "tsbEdit"
        Me.tsbEdit.Size = New System.Drawing.Size(23, 26)
        Me.tsbEdit.Text = "Edit Customer"
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(23, 26)
        Me.tsbDelete.Text = "Delete Customer"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 29)
        '
        'tslSearch
        '
        Me.tslSearch.Name = "tslSearch"
        Me.tslSearch.Size = New System.Drawing.Size(42, 26)
        Me.tslSearch.Text = "Search"
        '
        'tstxtSearch
        '
        Me.tstxtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tstxtSearch.Margin = New System.Windows.Forms.Padding(3)
        Me.tstxtSearch.Name = "tstxtSearch"
        Me.tstxtSearch.Size = New System.Drawing.Size(100, 23)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = CType(resources.GetObject("tsbSearch.Image"), System.Drawing.Image)
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(23, 26)
        Me.tsbSearch.Text = "Search Customers"
        '
        'tsbReset
        '
        Me.tsbReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReset.Image = CType(resources.GetObject("tsbReset.Image"), System.Drawing.Image)
        Me.tsbReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReset.Name = "tsbReset"
        Me.tsbReset.Size = New System.Drawing.Size(23, 26)
        Me.tsbReset.Text = "Reset Search"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 29)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(72, 26)
        Me.ToolStripLabel1.Text = "Relationship"
        '
        'ddlCustomerRelationship
        '
        Me.ddlCustomerRelationship.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCustomerRelationship.Name = "ddlCustomerRelationship"
        Me.ddlCustomerRelationship.Size = New System.Drawing.Size(121, 29)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(32, 26)
        Me.ToolStripLabel2.Text = "Type"
        '
        'ddlCustomerType
        '
        Me.ddlCustomerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCustomerType.Name = "ddlCustomerType"
        Me.ddlCustomerType.Size = New System.Drawing.Size(121, 29)
        '
        'tsdPrint
        '
        Me.tsdPrint.Image = My.Resources.Resources.printer2
        Me.tsdPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsdPrint.Name = "tsdPrint"
        Me.tsdPrint.Size = New System.Drawing.Size(61, 26)
        Me.tsdPrint.Text = "&Print"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 29)
        '
        'tsbShowInfoPane
        '
        Me.tsbShowInfoPane.CheckOnClick = True
        Me.tsbShowInfoPane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowInfoPane.Image = My.Resources.Resources.window_split_ver
        Me.tsbShowInfoPane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowInfoPane.Name = "tsbShowInfoPane"
        Me.tsbShowInfoPane.Size = New System.Drawing.Size(23, 26)
        Me.tsbShowInfoPane.ToolTipText = "Show/hide customer info pane"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 29)
        '
        'tsbHelp
        '
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 26)
        Me.tsbHelp.Text = "Click for help..."
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ListView1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.spBottom)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnBottom)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.StatusBar1)
        Me.ToolStripContainer1.ContentPanel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(776, 427)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(776, 456)
        Me.ToolStripContainer1.TabIndex = 10
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "Pelviria.chm"
        '
        'frmCustomers
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(776, 456)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpKeyword(Me, "html\hs540.htm")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmCustomers"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customers"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.pnBottom.ResumeLayout(False)
        Me.pnCustomerLowerRight.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpOrderHistory.ResumeLayout(False)
        Me.cxmOrderHistory.ResumeLayout(False)
        Me.pnCustomerNotes.ResumeLayout(False)
        Me.pnCustomerNotes.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.cxmDocumentsListView.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
