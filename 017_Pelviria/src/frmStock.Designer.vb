Partial Class frmStock
    Inherits Pelviria.Classes.DpiAwareForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Maxtor 40Gb")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Maxtor 80Gb")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("IDE", 3, 3, New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hitachi 80 Gb")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hitachi 120 Gb")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("SATA", 3, 3, New System.Windows.Forms.TreeNode() {TreeNode4, TreeNode5})
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hard Drives", 0, 0, New System.Windows.Forms.TreeNode() {TreeNode3, TreeNode6})
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Acoustic Wadding")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Box of Bits")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("System Accessories", 3, 3, New System.Windows.Forms.TreeNode() {TreeNode8, TreeNode9})
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Nokia Blue Case")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("AMD Sempron 2400 CPU")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CPU Cooler")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sempron 2400 MegaStation", New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode12, TreeNode13})
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sempron 3000 MegaStation")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("MegaStations", 3, 3, New System.Windows.Forms.TreeNode() {TreeNode14, TreeNode15})
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Altair Zero Zero MegaServer")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("MegaServers", 3, 3, New System.Windows.Forms.TreeNode() {TreeNode17})
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Systems", New System.Windows.Forms.TreeNode() {TreeNode10, TreeNode16, TreeNode18})
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("All Products", 6, 6, New System.Windows.Forms.TreeNode() {TreeNode7, TreeNode19})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStock))
        Me.tvItemTypes = New Pelviria.frmStock.TreeViewNoFlicker()
        Me.cxtTreeView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsTvMenuItem_NewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsTvMenuItem_NewSubItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddNewProductToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsTvMenuItem_Rename = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsTvMenuItem_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsTvMenuItem_MarginMarkup = New System.Windows.Forms.ToolStripMenuItem()
        Me.TreeViewImages16 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.TreeViewPanel = New System.Windows.Forms.Panel()
        Me.ListView1 = New Pelviria.frmStock.listview_NoFlicker()
        Me.cxtListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopySelectedProductToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsLvMenuItem_Publish = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsLvMenuItem_New = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsLvMenuItem_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteProductToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsLvMenuItem_Print = New System.Windows.Forms.ToolStripMenuItem()
        Me.PleaseWaitMenuLoadingToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CustomiseColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PleaseWaitMenuLoadingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BomIconImageList22 = New System.Windows.Forms.ImageList(Me.components)
        Me.cbxDiscontinued = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.StockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewStockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowDiscountedItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNewItemType = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewItemSubType = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectedItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditItemType = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditItemSubType = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PleaseWaitMenuLoadingToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbAddItemType = New System.Windows.Forms.ToolStripButton()
        Me.tsbAddItemSubType = New System.Windows.Forms.ToolStripButton()
        Me.tsbRenameItemType = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteItemType = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAddNewStockItem = New System.Windows.Forms.ToolStripButton()
        Me.tsbEditStockItem = New System.Windows.Forms.ToolStripButton()
        Me.tsbDeleteProducts = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopyProducts = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrintStockLabels = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PleaseWaitMenuLoadingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbResetSearch = New System.Windows.Forms.ToolStripButton()
        Me.tslShowDiscontinued = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tslShowOnlyInStock = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbShowInfoPane = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.cbShowDiscontinued = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDiscardPublishingChanges = New System.Windows.Forms.Button()
        Me.btnPublishProducts = New System.Windows.Forms.Button()
        Me.cbShowInStock = New System.Windows.Forms.CheckBox()
        Me.timNodeExpander = New System.Windows.Forms.Timer(Me.components)
        Me.pnApplyPublishing = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnInfoPane = New System.Windows.Forms.Panel()
        Me.pnCustomerLowerRight = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpHistory = New System.Windows.Forms.TabPage()
        Me.ProductHistoryElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.tpPurchaseHistory = New System.Windows.Forms.TabPage()
        Me.PurchaseHistoryElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.pnNotes = New System.Windows.Forms.Panel()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeViewImages32 = New System.Windows.Forms.ImageList(Me.components)
        Me.BomIconImageList44 = New System.Windows.Forms.ImageList(Me.components)
        Me.cxtTreeView.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TreeViewPanel.SuspendLayout()
        Me.cxtListView.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnApplyPublishing.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnInfoPane.SuspendLayout()
        Me.pnCustomerLowerRight.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpHistory.SuspendLayout()
        Me.tpPurchaseHistory.SuspendLayout()
        Me.pnNotes.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvItemTypes
        '
        Me.tvItemTypes.AllowDrop = True
        Me.tvItemTypes.BackColor = System.Drawing.SystemColors.Window
        Me.tvItemTypes.ContextMenuStrip = Me.cxtTreeView
        Me.tvItemTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvItemTypes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvItemTypes.HideSelection = False
        Me.tvItemTypes.ImageIndex = 0
        Me.tvItemTypes.ImageList = Me.TreeViewImages16
        Me.tvItemTypes.ItemHeight = TreeViewItemHeight
        Me.tvItemTypes.Location = New System.Drawing.Point(0, 0)
        Me.tvItemTypes.Name = "tvItemTypes"
        TreeNode1.Name = ""
        TreeNode1.Text = "Maxtor 40Gb"
        TreeNode2.Name = ""
        TreeNode2.Text = "Maxtor 80Gb"
        TreeNode3.ImageIndex = 3
        TreeNode3.Name = ""
        TreeNode3.SelectedImageIndex = 3
        TreeNode3.Text = "IDE"
        TreeNode4.Name = ""
        TreeNode4.Text = "Hitachi 80 Gb"
        TreeNode5.Name = ""
        TreeNode5.Text = "Hitachi 120 Gb"
        TreeNode6.ImageIndex = 3
        TreeNode6.Name = ""
        TreeNode6.SelectedImageIndex = 3
        TreeNode6.Text = "SATA"
        TreeNode7.ImageIndex = 0
        TreeNode7.Name = ""
        TreeNode7.SelectedImageIndex = 0
        TreeNode7.Text = "Hard Drives"
        TreeNode8.Name = ""
        TreeNode8.Text = "Acoustic Wadding"
        TreeNode9.Name = ""
        TreeNode9.Text = "Box of Bits"
        TreeNode10.ImageIndex = 3
        TreeNode10.Name = ""
        TreeNode10.SelectedImageIndex = 3
        TreeNode10.Text = "System Accessories"
        TreeNode11.Name = ""
        TreeNode11.Text = "Nokia Blue Case"
        TreeNode12.Name = ""
        TreeNode12.Text = "AMD Sempron 2400 CPU"
        TreeNode13.Name = ""
        TreeNode13.Text = "CPU Cooler"
        TreeNode14.Name = ""
        TreeNode14.Text = "Sempron 2400 MegaStation"
        TreeNode15.Name = ""
        TreeNode15.Text = "Sempron 3000 MegaStation"
        TreeNode16.ImageIndex = 3
        TreeNode16.Name = ""
        TreeNode16.SelectedImageIndex = 3
        TreeNode16.Text = "MegaStations"
        TreeNode17.Name = ""
        TreeNode17.Text = "Altair Zero Zero MegaServer"
        TreeNode18.ImageIndex = 3
        TreeNode18.Name = ""
        TreeNode18.SelectedImageIndex = 3
        TreeNode18.Text = "MegaServers"
        TreeNode19.Name = ""
        TreeNode19.Text = "Systems"
        TreeNode20.ImageIndex = 6
        TreeNode20.Name = ""
        TreeNode20.SelectedImageIndex = 6
        TreeNode20.Text = "All Products"
        Me.tvItemTypes.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode20})
        Me.tvItemTypes.SelectedImageIndex = 0
        Me.tvItemTypes.Size = New System.Drawing.Size(184, 521)
        Me.tvItemTypes.TabIndex = 0
        '
        'cxtTreeView
        '
        Me.cxtTreeView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTvMenuItem_NewItem, Me.tsTvMenuItem_NewSubItem, Me.ToolStripSeparator2, Me.AddNewProductToolStripMenuItem, Me.ToolStripMenuItem2, Me.tsTvMenuItem_Rename, Me.tsTvMenuItem_Delete, Me.ToolStripSeparator11, Me.tsTvMenuItem_MarginMarkup})
        Me.cxtTreeView.Name = "ContextMenuStrip1"
        Me.cxtTreeView.Size = New System.Drawing.Size(222, 154)
        '
        'tsTvMenuItem_NewItem
        '
        Me.tsTvMenuItem_NewItem.Image = CType(resources.GetObject("tsTvMenuItem_NewItem.Image"), System.Drawing.Image)
        Me.tsTvMenuItem_NewItem.Name = "tsTvMenuItem_NewItem"
        Me.tsTvMenuItem_NewItem.Size = New System.Drawing.Size(221, 22)
        Me.tsTvMenuItem_NewItem.Text = "New Product Category..."
        '
        'tsTvMenuItem_NewSubItem
        '
        Me.tsTvMenuItem_NewSubItem.Image = CType(resources.GetObject("tsTvMenuItem_NewSubItem.Image"), System.Drawing.Image)
        Me.tsTvMenuItem_NewSubItem.Name = "tsTvMenuItem_NewSubItem"
        Me.tsTvMenuItem_NewSubItem.Size = New System.Drawing.Size(221, 22)
        Me.tsTvMenuItem_NewSubItem.Text = "New Product Subcategory..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(218, 6)
        '
        'AddNewProductToolStripMenuItem
        '
        Me.AddNewProductToolStripMenuItem.Image = CType(resources.GetObject("AddNewProductToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddNewProductToolStripMenuItem.Name = "AddNewProductToolStripMenuItem"
        Me.AddNewProductToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.AddNewProductToolStripMenuItem.Text = "Add New &Product..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(218, 6)
        '
        'tsTvMenuItem_Rename
        '
        Me.tsTvMenuItem_Rename.Image = CType(resources.GetObject("tsTvMenuItem_Rename.Image"), System.Drawing.Image)
        Me.tsTvMenuItem_Rename.Name = "tsTvMenuItem_Rename"
        Me.tsTvMenuItem_Rename.Size = New System.Drawing.Size(221, 22)
        Me.tsTvMenuItem_Rename.Text = "&Rename"
        '
        'tsTvMenuItem_Delete
        '
        Me.tsTvMenuItem_Delete.Image = CType(resources.GetObject("tsTvMenuItem_Delete.Image"), System.Drawing.Image)
        Me.tsTvMenuItem_Delete.Name = "tsTvMenuItem_Delete"
        Me.tsTvMenuItem_Delete.Size = New System.Drawing.Size(221, 22)
        Me.tsTvMenuItem_Delete.Text = "&Delete..."
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(218, 6)
        '
        'tsTvMenuItem_MarginMarkup
        '
        Me.tsTvMenuItem_MarginMarkup.Enabled = False
        Me.tsTvMenuItem_MarginMarkup.Image = My.Resources.Resources.gearwheel
        Me.tsTvMenuItem_MarginMarkup.Name = "tsTvMenuItem_MarginMarkup"
        Me.tsTvMenuItem_MarginMarkup.Size = New System.Drawing.Size(221, 22)
        Me.tsTvMenuItem_MarginMarkup.Text = "&Options..."
        '
        'TreeViewImages16
        '
        Me.TreeViewImages16.ImageStream = CType(resources.GetObject("TreeViewImages16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeViewImages16.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeViewImages16.Images.SetKeyName(0, "category_not_published.png")
        Me.TreeViewImages16.Images.SetKeyName(1, "category_published.png")
        Me.TreeViewImages16.Images.SetKeyName(2, "category_part_published.png")
        Me.TreeViewImages16.Images.SetKeyName(3, "subcategory_not_published.png")
        Me.TreeViewImages16.Images.SetKeyName(4, "subcategory_published.png")
        Me.TreeViewImages16.Images.SetKeyName(5, "subcategory_part_published.png")
        Me.TreeViewImages16.Images.SetKeyName(6, "package.png")
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 550)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(982, 22)
        Me.StatusBar1.TabIndex = 2
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 965
        '
        'TreeViewPanel
        '
        Me.TreeViewPanel.Controls.Add(Me.tvItemTypes)
        Me.TreeViewPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeViewPanel.Location = New System.Drawing.Point(0, 29)
        Me.TreeViewPanel.Name = "TreeViewPanel"
        Me.TreeViewPanel.Size = New System.Drawing.Size(184, 521)
        Me.TreeViewPanel.TabIndex = 3
        '
        'ListView1
        '
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.ContextMenuStrip = Me.cxtListView
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.MinimumSize = New System.Drawing.Size(4, 60)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.OwnerDraw = True
        Me.ListView1.Size = New System.Drawing.Size(793, 259)
        Me.ListView1.TabIndex = 5
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.VirtualMode = True
        '
        'cxtListView
        '
        Me.cxtListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopySelectedProductToolStripMenuItem, Me.ToolStripMenuItem3, Me.tsLvMenuItem_Publish, Me.ToolStripSeparator10, Me.tsLvMenuItem_New, Me.tsLvMenuItem_Edit, Me.DeleteProductToolStripMenuItem, Me.ToolStripSeparator1, Me.tsLvMenuItem_Print, Me.ToolStripMenuItem1, Me.CustomiseColumnsToolStripMenuItem})
        Me.cxtListView.Name = "cxtListView"
        Me.cxtListView.Size = New System.Drawing.Size(251, 204)
        '
        'CopySelectedProductToolStripMenuItem
        '
        Me.CopySelectedProductToolStripMenuItem.Image = CType(resources.GetObject("CopySelectedProductToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopySelectedProductToolStripMenuItem.Name = "CopySelectedProductToolStripMenuItem"
        Me.CopySelectedProductToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.CopySelectedProductToolStripMenuItem.Text = "Create C&opy of Selected Products"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(247, 6)
        '
        'tsLvMenuItem_Publish
        '
        Me.tsLvMenuItem_Publish.CheckOnClick = True
        Me.tsLvMenuItem_Publish.Name = "tsLvMenuItem_Publish"
        Me.tsLvMenuItem_Publish.Size = New System.Drawing.Size(250, 22)
        Me.tsLvMenuItem_Publish.Text = "P&ublish"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(247, 6)
        '
        'tsLvMenuItem_New
        '
        Me.tsLvMenuItem_New.Image = CType(resources.GetObject("tsLvMenuItem_New.Image"), System.Drawing.Image)
        Me.tsLvMenuItem_New.Name = "tsLvMenuItem_New"
        Me.tsLvMenuItem_New.Size = New System.Drawing.Size(250, 22)
        Me.tsLvMenuItem_New.Text = "&New Product"
        '
        'tsLvMenuItem_Edit
        '
        Me.tsLvMenuItem_Edit.Image = CType(resources.GetObject("tsLvMenuItem_Edit.Image"), System.Drawing.Image)
        Me.tsLvMenuItem_Edit.Name = "tsLvMenuItem_Edit"
        Me.tsLvMenuItem_Edit.Size = New System.Drawing.Size(250, 22)
        Me.tsLvMenuItem_Edit.Text = "&Edit Product"
        '
        'DeleteProductToolStripMenuItem
        '
        Me.DeleteProductToolStripMenuItem.Image = CType(resources.GetObject("DeleteProductToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteProductToolStripMenuItem.Name = "DeleteProductToolStripMenuItem"
        Me.DeleteProductToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.DeleteProductToolStripMenuItem.Text = "&Delete Products"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(247, 6)
        '
        'tsLvMenuItem_Print
        '
        Me.tsLvMenuItem_Print.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PleaseWaitMenuLoadingToolStripMenuItem3})
        Me.tsLvMenuItem_Print.Image = CType(resources.GetObject("tsLvMenuItem_Print.Image"), System.Drawing.Image)
        Me.tsLvMenuItem_Print.Name = "tsLvMenuItem_Print"
        Me.tsLvMenuItem_Print.Size = New System.Drawing.Size(250, 22)
        Me.tsLvMenuItem_Print.Text = "&Print"
        '
        'PleaseWaitMenuLoadingToolStripMenuItem3
        '
        Me.PleaseWaitMenuLoadingToolStripMenuItem3.Name = "PleaseWaitMenuLoadingToolStripMenuItem3"
        Me.PleaseWaitMenuLoadingToolStripMenuItem3.Size = New System.Drawing.Size(226, 22)
        Me.PleaseWaitMenuLoadingToolStripMenuItem3.Text = "Please wait - menu loading..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(247, 6)
        '
        'CustomiseColumnsToolStripMenuItem
        '
        Me.CustomiseColumnsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PleaseWaitMenuLoadingToolStripMenuItem})
        Me.CustomiseColumnsToolStripMenuItem.Image = CType(resources.GetObject("CustomiseColumnsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CustomiseColumnsToolStripMenuItem.Name = "CustomiseColumnsToolStripMenuItem"
        Me.CustomiseColumnsToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.CustomiseColumnsToolStripMenuItem.Text = "&Choose Columns"
        '
        'PleaseWaitMenuLoadingToolStripMenuItem
        '
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Enabled = False
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Name = "PleaseWaitMenuLoadingToolStripMenuItem"
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Text = "Please wait - menu loading..."
        '
        'BomIconImageList22
        '
        Me.BomIconImageList22.ImageStream = CType(resources.GetObject("BomIconImageList22.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.BomIconImageList22.TransparentColor = System.Drawing.Color.Transparent
        Me.BomIconImageList22.Images.SetKeyName(0, "cubes.png")
        Me.BomIconImageList22.Images.SetKeyName(1, "gearwheels_22.png")
        '
        'cbxDiscontinued
        '
        Me.cbxDiscontinued.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbxDiscontinued.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbxDiscontinued.Location = New System.Drawing.Point(329, 1)
        Me.cbxDiscontinued.Name = "cbxDiscontinued"
        Me.cbxDiscontinued.Size = New System.Drawing.Size(120, 24)
        Me.cbxDiscontinued.TabIndex = 8
        Me.cbxDiscontinued.Text = "Show Discontinued"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StockToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(189, 29)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(793, 24)
        Me.MenuStrip1.TabIndex = 9
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'StockToolStripMenuItem
        '
        Me.StockToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewStockToolStripMenuItem, Me.ShowDiscountedItemsToolStripMenuItem, Me.ToolStripSeparator4, Me.NewToolStripMenuItem, Me.EditToolStripMenuItem3, Me.PrintToolStripMenuItem1, Me.ToolStripSeparator3})
        Me.StockToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.StockToolStripMenuItem.Name = "StockToolStripMenuItem"
        Me.StockToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.StockToolStripMenuItem.Text = "&Products"
        '
        'ViewStockToolStripMenuItem
        '
        Me.ViewStockToolStripMenuItem.Image = CType(resources.GetObject("ViewStockToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewStockToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ViewStockToolStripMenuItem.Name = "ViewStockToolStripMenuItem"
        Me.ViewStockToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.ViewStockToolStripMenuItem.Text = "&View Products..."
        '
        'ShowDiscountedItemsToolStripMenuItem
        '
        Me.ShowDiscountedItemsToolStripMenuItem.CheckOnClick = True
        Me.ShowDiscountedItemsToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ShowDiscountedItemsToolStripMenuItem.Name = "ShowDiscountedItemsToolStripMenuItem"
        Me.ShowDiscountedItemsToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.ShowDiscountedItemsToolStripMenuItem.Text = "Show &Discontinued Products"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(223, 6)
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StockItemToolStripMenuItem, Me.ToolStripSeparator6, Me.mnuNewItemType, Me.mnuNewItemSubType})
        Me.NewToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'StockItemToolStripMenuItem
        '
        Me.StockItemToolStripMenuItem.Image = CType(resources.GetObject("StockItemToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StockItemToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.StockItemToolStripMenuItem.Name = "StockItemToolStripMenuItem"
        Me.StockItemToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.StockItemToolStripMenuItem.Text = "&Product..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(191, 6)
        '
        'mnuNewItemType
        '
        Me.mnuNewItemType.Image = CType(resources.GetObject("mnuNewItemType.Image"), System.Drawing.Image)
        Me.mnuNewItemType.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.mnuNewItemType.Name = "mnuNewItemType"
        Me.mnuNewItemType.Size = New System.Drawing.Size(194, 22)
        Me.mnuNewItemType.Text = "&Product Category..."
        '
        'mnuNewItemSubType
        '
        Me.mnuNewItemSubType.Image = CType(resources.GetObject("mnuNewItemSubType.Image"), System.Drawing.Image)
        Me.mnuNewItemSubType.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.mnuNewItemSubType.Name = "mnuNewItemSubType"
        Me.mnuNewItemSubType.Size = New System.Drawing.Size(194, 22)
        Me.mnuNewItemSubType.Text = "Product S&ubcategory..."
        '
        'EditToolStripMenuItem3
        '
        Me.EditToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectedItemToolStripMenuItem, Me.ToolStripSeparator5, Me.mnuEditItemType, Me.mnuEditItemSubType})
        Me.EditToolStripMenuItem3.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditToolStripMenuItem3.Name = "EditToolStripMenuItem3"
        Me.EditToolStripMenuItem3.Size = New System.Drawing.Size(226, 22)
        Me.EditToolStripMenuItem3.Text = "&Edit"
        '
        'SelectedItemToolStripMenuItem
        '
        Me.SelectedItemToolStripMenuItem.Image = CType(resources.GetObject("SelectedItemToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SelectedItemToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.SelectedItemToolStripMenuItem.Name = "SelectedItemToolStripMenuItem"
        Me.SelectedItemToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.SelectedItemToolStripMenuItem.Text = "&Selected Products..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(228, 6)
        '
        'mnuEditItemType
        '
        Me.mnuEditItemType.Image = CType(resources.GetObject("mnuEditItemType.Image"), System.Drawing.Image)
        Me.mnuEditItemType.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.mnuEditItemType.Name = "mnuEditItemType"
        Me.mnuEditItemType.Size = New System.Drawing.Size(231, 22)
        Me.mnuEditItemType.Text = "Rename &Product Category"
        '
        'mnuEditItemSubType
        '
        Me.mnuEditItemSubType.Image = CType(resources.GetObject("mnuEditItemSubType.Image"), System.Drawing.Image)
        Me.mnuEditItemSubType.Name = "mnuEditItemSubType"
        Me.mnuEditItemSubType.Size = New System.Drawing.Size(231, 22)
        Me.mnuEditItemSubType.Text = "Rename Product S&ubcategory"
        '
        'PrintToolStripMenuItem1
        '
        Me.PrintToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PleaseWaitMenuLoadingToolStripMenuItem2})
        Me.PrintToolStripMenuItem1.Image = CType(resources.GetObject("PrintToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem1.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.PrintToolStripMenuItem1.Name = "PrintToolStripMenuItem1"
        Me.PrintToolStripMenuItem1.Size = New System.Drawing.Size(226, 22)
        Me.PrintToolStripMenuItem1.Text = "&Print"
        '
        'PleaseWaitMenuLoadingToolStripMenuItem2
        '
        Me.PleaseWaitMenuLoadingToolStripMenuItem2.Name = "PleaseWaitMenuLoadingToolStripMenuItem2"
        Me.PleaseWaitMenuLoadingToolStripMenuItem2.Size = New System.Drawing.Size(226, 22)
        Me.PleaseWaitMenuLoadingToolStripMenuItem2.Text = "Please wait - menu loading..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(223, 6)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAddItemType, Me.tsbAddItemSubType, Me.tsbRenameItemType, Me.tsbDeleteItemType, Me.ToolStripSeparator7, Me.tsbAddNewStockItem, Me.tsbEditStockItem, Me.tsbDeleteProducts, Me.tsbCopyProducts, Me.tsbPrintStockLabels, Me.ToolStripSeparator8, Me.ToolStripLabel1, Me.txtSearch, Me.tsbSearch, Me.tsbResetSearch, Me.tslShowDiscontinued, Me.ToolStripLabel2, Me.tslShowOnlyInStock, Me.ToolStripLabel3, Me.ToolStripSeparator9, Me.tsbShowInfoPane, Me.ToolStripSeparator12, Me.tsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(982, 29)
        Me.ToolStrip1.TabIndex = 10
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbAddItemType
        '
        Me.tsbAddItemType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddItemType.Image = CType(resources.GetObject("tsbAddItemType.Image"), System.Drawing.Image)
        Me.tsbAddItemType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddItemType.Name = "tsbAddItemType"
        Me.tsbAddItemType.Size = New System.Drawing.Size(23, 26)
        Me.tsbAddItemType.Text = "ToolStripButton1"
        Me.tsbAddItemType.ToolTipText = "Add new product category"
        '
        'tsbAddItemSubType
        '
        Me.tsbAddItemSubType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddItemSubType.Image = CType(resources.GetObject("tsbAddItemSubType.Image"), System.Drawing.Image)
        Me.tsbAddItemSubType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddItemSubType.Name = "tsbAddItemSubType"
        Me.tsbAddItemSubType.Size = New System.Drawing.Size(23, 26)
        Me.tsbAddItemSubType.Text = "ToolStripButton2"
        Me.tsbAddItemSubType.ToolTipText = "Add new product subcategory"
        '
        'tsbRenameItemType
        '
        Me.tsbRenameItemType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRenameItemType.Image = CType(resources.GetObject("tsbRenameItemType.Image"), System.Drawing.Image)
        Me.tsbRenameItemType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRenameItemType.Name = "tsbRenameItemType"
        Me.tsbRenameItemType.Size = New System.Drawing.Size(23, 26)
        Me.tsbRenameItemType.Text = "ToolStripButton3"
        Me.tsbRenameItemType.ToolTipText = "Rename selected product category"
        '
        'tsbDeleteItemType
        '
        Me.tsbDeleteItemType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteItemType.Image = CType(resources.GetObject("tsbDeleteItemType.Image"), System.Drawing.Image)
        Me.tsbDeleteItemType.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteItemType.Name = "tsbDeleteItemType"
        Me.tsbDeleteItemType.Size = New System.Drawing.Size(23, 26)
        Me.tsbDeleteItemType.Text = "ToolStripButton4"
        Me.tsbDeleteItemType.ToolTipText = "Delete selected product category"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 29)
        '
        'tsbAddNewStockItem
        '
        Me.tsbAddNewStockItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddNewStockItem.Image = CType(resources.GetObject("tsbAddNewStockItem.Image"), System.Drawing.Image)
        Me.tsbAddNewStockItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddNewStockItem.Name = "tsbAddNewStockItem"
        Me.tsbAddNewStockItem.Size = New System.Drawing.Size(23, 26)
        Me.tsbAddNewStockItem.Text = "ToolStripButton1"
        Me.tsbAddNewStockItem.ToolTipText = "Add new product"
        '
        'tsbEditStockItem
        '
        Me.tsbEditStockItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEditStockItem.Image = CType(resources.GetObject("tsbEditStockItem.Image"), System.Drawing.Image)
        Me.tsbEditStockItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditStockItem.Name = "tsbEditStockItem"
        Me.tsbEditStockItem.Size = New System.Drawing.Size(23, 26)
        Me.tsbEditStockItem.Text = "ToolStripButton2"
        Me.tsbEditStockItem.ToolTipText = "Edit selected product"
        '
        'tsbDeleteProducts
        '
        Me.tsbDeleteProducts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteProducts.Image = CType(resources.GetObject("tsbDeleteProducts.Image"), System.Drawing.Image)
        Me.tsbDeleteProducts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDeleteProducts.Name = "tsbDeleteProducts"
        Me.tsbDeleteProducts.Size = New System.Drawing.Size(23, 26)
        Me.tsbDeleteProducts.Text = "ToolStripButton1"
        Me.tsbDeleteProducts.ToolTipText = "Delete the selected products"
        '
        'tsbCopyProducts
        '
        Me.tsbCopyProducts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopyProducts.Image = CType(resources.GetObject("tsbCopyProducts.Image"), System.Drawing.Image)
        Me.tsbCopyProducts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopyProducts.Name = "tsbCopyProducts"
        Me.tsbCopyProducts.Size = New System.Drawing.Size(23, 26)
        Me.tsbCopyProducts.Text = "ToolStripButton1"
        Me.tsbCopyProducts.ToolTipText = "Create a copy of the selected products"
        '
        'tsbPrintStockLabels
        '
        Me.tsbPrintStockLabels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrintStockLabels.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PleaseWaitMenuLoadingToolStripMenuItem1})
        Me.tsbPrintStockLabels.Image = CType(resources.GetObject("tsbPrintStockLabels.Image"), System.Drawing.Image)
        Me.tsbPrintStockLabels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrintStockLabels.Name = "tsbPrintStockLabels"
        Me.tsbPrintStockLabels.Size = New System.Drawing.Size(29, 26)
        Me.tsbPrintStockLabels.Text = "ToolStripButton3"
        Me.tsbPrintStockLabels.ToolTipText = "Print labels for selected product"
        '
        'PleaseWaitMenuLoadingToolStripMenuItem1
        '
        Me.PleaseWaitMenuLoadingToolStripMenuItem1.Name = "PleaseWaitMenuLoadingToolStripMenuItem1"
        Me.PleaseWaitMenuLoadingToolStripMenuItem1.Size = New System.Drawing.Size(226, 22)
        Me.PleaseWaitMenuLoadingToolStripMenuItem1.Text = "Please wait - menu loading..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 29)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(42, 26)
        Me.ToolStripLabel1.Text = "Search"
        '
        'txtSearch
        '
        Me.txtSearch.AutoSize = False
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(1, 4, 1, 2)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(100, 23)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = My.Resources.Resources.find
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(23, 26)
        Me.tsbSearch.Text = "ToolStripButton1"
        Me.tsbSearch.ToolTipText = "Search for products"
        '
        'tsbResetSearch
        '
        Me.tsbResetSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbResetSearch.Image = My.Resources.Resources.find_previous
        Me.tsbResetSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbResetSearch.Name = "tsbResetSearch"
        Me.tsbResetSearch.Size = New System.Drawing.Size(23, 26)
        Me.tsbResetSearch.Text = "ToolStripButton2"
        Me.tsbResetSearch.ToolTipText = "Reset the current search"
        '
        'tslShowDiscontinued
        '
        Me.tslShowDiscontinued.Name = "tslShowDiscontinued"
        Me.tslShowDiscontinued.Size = New System.Drawing.Size(159, 26)
        Me.tslShowDiscontinued.Text = "Show Discontinued Products"
        Me.tslShowDiscontinued.ToolTipText = "Show or hide discontinued products"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(25, 26)
        Me.ToolStripLabel2.Text = "      "
        '
        'tslShowOnlyInStock
        '
        Me.tslShowOnlyInStock.Name = "tslShowOnlyInStock"
        Me.tslShowOnlyInStock.Size = New System.Drawing.Size(159, 26)
        Me.tslShowOnlyInStock.Text = "Only Show In Stock Products"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(22, 26)
        Me.ToolStripLabel3.Text = "     "
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 29)
        '
        'tsbShowInfoPane
        '
        Me.tsbShowInfoPane.CheckOnClick = True
        Me.tsbShowInfoPane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowInfoPane.Image = My.Resources.Resources.window_split_ver
        Me.tsbShowInfoPane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowInfoPane.Name = "tsbShowInfoPane"
        Me.tsbShowInfoPane.Size = New System.Drawing.Size(23, 26)
        Me.tsbShowInfoPane.Text = "ToolStripButton1"
        Me.tsbShowInfoPane.ToolTipText = "Show/hide product info pane"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 29)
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
        'cbShowDiscontinued
        '
        Me.cbShowDiscontinued.AutoSize = True
        Me.cbShowDiscontinued.BackColor = System.Drawing.Color.Transparent
        Me.cbShowDiscontinued.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbShowDiscontinued.Location = New System.Drawing.Point(584, 7)
        Me.cbShowDiscontinued.Name = "cbShowDiscontinued"
        Me.cbShowDiscontinued.Size = New System.Drawing.Size(15, 14)
        Me.cbShowDiscontinued.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.cbShowDiscontinued, "Show or hide discontinued products")
        Me.cbShowDiscontinued.UseVisualStyleBackColor = False
        '
        'btnDiscardPublishingChanges
        '
        Me.btnDiscardPublishingChanges.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDiscardPublishingChanges.Location = New System.Drawing.Point(89, 4)
        Me.btnDiscardPublishingChanges.Name = "btnDiscardPublishingChanges"
        Me.btnDiscardPublishingChanges.Size = New System.Drawing.Size(57, 23)
        Me.btnDiscardPublishingChanges.TabIndex = 1
        Me.btnDiscardPublishingChanges.Text = "Discard"
        Me.ToolTip1.SetToolTip(Me.btnDiscardPublishingChanges, "Click to cancel publishing changes, no changes will be uploaded to your website.")
        Me.btnDiscardPublishingChanges.UseVisualStyleBackColor = True
        '
        'btnPublishProducts
        '
        Me.btnPublishProducts.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPublishProducts.Location = New System.Drawing.Point(AssemblyIconColumnWidth, 4)
        Me.btnPublishProducts.Name = "btnPublishProducts"
        Me.btnPublishProducts.Size = New System.Drawing.Size(57, 23)
        Me.btnPublishProducts.TabIndex = 1
        Me.btnPublishProducts.Text = "Publish"
        Me.ToolTip1.SetToolTip(Me.btnPublishProducts, "Click to apply publishing changes, changes will be uploaded to your website.")
        Me.btnPublishProducts.UseVisualStyleBackColor = True
        '
        'cbShowInStock
        '
        Me.cbShowInStock.AutoSize = True
        Me.cbShowInStock.BackColor = System.Drawing.Color.Transparent
        Me.cbShowInStock.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbShowInStock.Location = New System.Drawing.Point(768, 7)
        Me.cbShowInStock.Name = "cbShowInStock"
        Me.cbShowInStock.Size = New System.Drawing.Size(15, 14)
        Me.cbShowInStock.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.cbShowInStock, "Show or hide discontinued products")
        Me.cbShowInStock.UseVisualStyleBackColor = False
        '
        'timNodeExpander
        '
        Me.timNodeExpander.Interval = 750
        '
        'pnApplyPublishing
        '
        Me.pnApplyPublishing.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnApplyPublishing.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnApplyPublishing.Controls.Add(Me.PictureBox1)
        Me.pnApplyPublishing.Controls.Add(Me.btnPublishProducts)
        Me.pnApplyPublishing.Controls.Add(Me.btnDiscardPublishingChanges)
        Me.pnApplyPublishing.Controls.Add(Me.Label1)
        Me.pnApplyPublishing.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnApplyPublishing.Location = New System.Drawing.Point(0, 0)
        Me.pnApplyPublishing.Name = "pnApplyPublishing"
        Me.pnApplyPublishing.Size = New System.Drawing.Size(793, 32)
        Me.pnApplyPublishing.TabIndex = 12
        Me.pnApplyPublishing.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(151, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(283, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Product publishing changed - publish or discard changes..."
        '
        'pnInfoPane
        '
        Me.pnInfoPane.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnInfoPane.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnInfoPane.Controls.Add(Me.pnCustomerLowerRight)
        Me.pnInfoPane.Controls.Add(Me.Splitter3)
        Me.pnInfoPane.Controls.Add(Me.pnNotes)
        Me.pnInfoPane.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnInfoPane.Location = New System.Drawing.Point(0, 0)
        Me.pnInfoPane.Name = "pnInfoPane"
        Me.pnInfoPane.Size = New System.Drawing.Size(793, 258)
        Me.pnInfoPane.TabIndex = 14
        '
        'pnCustomerLowerRight
        '
        Me.pnCustomerLowerRight.Controls.Add(Me.TabControl1)
        Me.pnCustomerLowerRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnCustomerLowerRight.Location = New System.Drawing.Point(282, 0)
        Me.pnCustomerLowerRight.Name = "pnCustomerLowerRight"
        Me.pnCustomerLowerRight.Size = New System.Drawing.Size(507, 254)
        Me.pnCustomerLowerRight.TabIndex = 3
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpHistory)
        Me.TabControl1.Controls.Add(Me.tpPurchaseHistory)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(507, 254)
        Me.TabControl1.TabIndex = 2
        '
        'tpHistory
        '
        Me.tpHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpHistory.Controls.Add(Me.ProductHistoryElementHost)
        Me.tpHistory.Location = New System.Drawing.Point(4, 24)
        Me.tpHistory.Name = "tpHistory"
        Me.tpHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHistory.Size = New System.Drawing.Size(499, 226)
        Me.tpHistory.TabIndex = 2
        Me.tpHistory.Text = "Product Sales History"
        '
        'ProductHistoryElementHost
        '
        Me.ProductHistoryElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductHistoryElementHost.Location = New System.Drawing.Point(3, 3)
        Me.ProductHistoryElementHost.Name = "ProductHistoryElementHost"
        Me.ProductHistoryElementHost.Size = New System.Drawing.Size(493, 220)
        Me.ProductHistoryElementHost.TabIndex = 0
        Me.ProductHistoryElementHost.Text = "ElementHost1"
        Me.ProductHistoryElementHost.Child = Nothing
        '
        'tpPurchaseHistory
        '
        Me.tpPurchaseHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchaseHistory.Controls.Add(Me.PurchaseHistoryElementHost)
        Me.tpPurchaseHistory.Location = New System.Drawing.Point(4, 24)
        Me.tpPurchaseHistory.Name = "tpPurchaseHistory"
        Me.tpPurchaseHistory.Size = New System.Drawing.Size(499, 226)
        Me.tpPurchaseHistory.TabIndex = 3
        Me.tpPurchaseHistory.Text = "Purchase History"
        '
        'PurchaseHistoryElementHost
        '
        Me.PurchaseHistoryElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PurchaseHistoryElementHost.Location = New System.Drawing.Point(0, 0)
        Me.PurchaseHistoryElementHost.Name = "PurchaseHistoryElementHost"
        Me.PurchaseHistoryElementHost.Size = New System.Drawing.Size(499, 226)
        Me.PurchaseHistoryElementHost.TabIndex = 0
        Me.PurchaseHistoryElementHost.Text = "ElementHost1"
        Me.PurchaseHistoryElementHost.Child = Nothing
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(277, 0)
        Me.Splitter3.MinSize = 50
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(5, 254)
        Me.Splitter3.TabIndex = 2
        Me.Splitter3.TabStop = False
        '
        'pnNotes
        '
        Me.pnNotes.Controls.Add(Me.txtNotes)
        Me.pnNotes.Controls.Add(Me.Panel5)
        Me.pnNotes.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnNotes.Location = New System.Drawing.Point(0, 0)
        Me.pnNotes.Name = "pnNotes"
        Me.pnNotes.Size = New System.Drawing.Size(277, 254)
        Me.pnNotes.TabIndex = 1
        '
        'txtNotes
        '
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotes.Location = New System.Drawing.Point(0, 24)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ReadOnly = True
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(277, 230)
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
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Notes"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(184, 29)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 521)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.SplitContainer1)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(189, 29)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(793, 521)
        Me.MainPanel.TabIndex = 16
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnApplyPublishing)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnInfoPane)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(793, 521)
        Me.SplitContainer1.SplitterDistance = 259
        Me.SplitContainer1.TabIndex = 15
        '
        'TreeViewImages32
        '
        Me.TreeViewImages32.ImageStream = CType(resources.GetObject("TreeViewImages32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeViewImages32.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeViewImages32.Images.SetKeyName(0, "category_not_published.png")
        Me.TreeViewImages32.Images.SetKeyName(1, "category_published.png")
        Me.TreeViewImages32.Images.SetKeyName(2, "category_part_published.png")
        Me.TreeViewImages32.Images.SetKeyName(3, "subcategory_not_published.png")
        Me.TreeViewImages32.Images.SetKeyName(4, "subcategory_published.png")
        Me.TreeViewImages32.Images.SetKeyName(5, "subcategory_part_published.png")
        Me.TreeViewImages32.Images.SetKeyName(6, "package.png")
        '
        'BomIconImageList44
        '
        Me.BomIconImageList44.ImageStream = CType(resources.GetObject("BomIconImageList44.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.BomIconImageList44.TransparentColor = System.Drawing.Color.Transparent
        Me.BomIconImageList44.Images.SetKeyName(0, "cubes.png")
        Me.BomIconImageList44.Images.SetKeyName(1, "gearwheels_44.png")
        '
        'frmStock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(982, 572)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.cbShowInStock)
        Me.Controls.Add(Me.cbShowDiscontinued)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TreeViewPanel)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.cbxDiscontinued)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(250, 250)
        Me.Name = "frmStock"
        Me.Text = "Products"
        Me.cxtTreeView.ResumeLayout(False)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TreeViewPanel.ResumeLayout(False)
        Me.cxtListView.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnApplyPublishing.ResumeLayout(False)
        Me.pnApplyPublishing.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnInfoPane.ResumeLayout(False)
        Me.pnCustomerLowerRight.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpHistory.ResumeLayout(False)
        Me.tpPurchaseHistory.ResumeLayout(False)
        Me.pnNotes.ResumeLayout(False)
        Me.pnNotes.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.MainPanel.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
