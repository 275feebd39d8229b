Partial Class frmOrders
    Inherits Pelviria.Classes.DpiAwareForm

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAddOrder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpenOrder As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxStatus As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxPaid As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxInvoiced As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxYear As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OrdersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSelectedOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewOrdersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbResetSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CreateCopyOfSelectedOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChooseColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PleaseWaitMenuLoadingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents InfoPanel As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpPurchaseHistory As System.Windows.Forms.TabPage
    Friend WithEvents PurchaseHistoryElementHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents tsbShowInfoPane As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents tsbHelp As ToolStripButton

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ListView1 As frmOrders.ListviewNoFlicker
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrders))
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanel4 = New System.Windows.Forms.StatusBarPanel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView1 = New frmOrders.ListviewNoFlicker()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CreateCopyOfSelectedOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChooseColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PleaseWaitMenuLoadingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbAddOrder = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpenOrder = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SearchLabel = New System.Windows.Forms.ToolStripLabel()
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbResetSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tscbxStatus = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tscbxPaid = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.tscbxInvoiced = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.tscbxYear = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbShowInfoPane = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.OrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenSelectedOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoPanel = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpPurchaseHistory = New System.Windows.Forms.TabPage()
        Me.PurchaseHistoryElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.InfoPanel.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpPurchaseHistory.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 609)
        Me.StatusBar1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3, Me.StatusBarPanel4})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(874, 23)
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 10
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Width = 10
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        Me.StatusBarPanel3.Width = 10
        '
        'StatusBarPanel4
        '
        Me.StatusBarPanel4.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel4.Name = "StatusBarPanel4"
        Me.StatusBarPanel4.Width = 827
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'ListView1
        '
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader10, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader9, Me.ColumnHeader8})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(874, 285)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.VirtualMode = True
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Order No."
        Me.ColumnHeader1.Width = 75
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Date Raised"
        Me.ColumnHeader2.Width = 75
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Date Ordered"
        Me.ColumnHeader10.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Company"
        Me.ColumnHeader3.Width = 125
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Firstname"
        Me.ColumnHeader4.Width = 75
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Surname"
        Me.ColumnHeader5.Width = 75
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Status"
        Me.ColumnHeader6.Width = 112
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Date Due"
        Me.ColumnHeader7.Width = 75
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Order Type"
        Me.ColumnHeader9.Width = 112
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Comments"
        Me.ColumnHeader8.Width = 150
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateCopyOfSelectedOrderToolStripMenuItem, Me.ToolStripMenuItem3, Me.ChooseColumnsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(234, 54)
        '
        'CreateCopyOfSelectedOrderToolStripMenuItem
        '
        Me.CreateCopyOfSelectedOrderToolStripMenuItem.Image = CType(resources.GetObject("CreateCopyOfSelectedOrderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CreateCopyOfSelectedOrderToolStripMenuItem.Name = "CreateCopyOfSelectedOrderToolStripMenuItem"
        Me.CreateCopyOfSelectedOrderToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.CreateCopyOfSelectedOrderToolStripMenuItem.Text = "Create &Copy of Selected Order"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(230, 6)
        '
        'ChooseColumnsToolStripMenuItem
        '
        Me.ChooseColumnsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PleaseWaitMenuLoadingToolStripMenuItem})
        Me.ChooseColumnsToolStripMenuItem.Image = CType(resources.GetObject("ChooseColumnsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ChooseColumnsToolStripMenuItem.Name = "ChooseColumnsToolStripMenuItem"
        Me.ChooseColumnsToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ChooseColumnsToolStripMenuItem.Text = "Ch&oose Columns"
        '
        'PleaseWaitMenuLoadingToolStripMenuItem
        '
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Name = "PleaseWaitMenuLoadingToolStripMenuItem"
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.PleaseWaitMenuLoadingToolStripMenuItem.Text = "Please Wait - Menu Loading"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAddOrder, Me.tsbOpenOrder, Me.ToolStripButton1, Me.ToolStripSeparator1, Me.SearchLabel, Me.txtSearch, Me.tsbSearch, Me.tsbResetSearch, Me.ToolStripLabel1, Me.tscbxStatus, Me.ToolStripLabel2, Me.tscbxPaid, Me.ToolStripLabel3, Me.tscbxInvoiced, Me.ToolStripLabel4, Me.tscbxYear, Me.ToolStripSeparator2, Me.tsbShowInfoPane, Me.ToolStripSeparator3, Me.tsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(874, 27)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.TabStop = True
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbAddOrder
        '
        Me.tsbAddOrder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddOrder.Image = CType(resources.GetObject("tsbAddOrder.Image"), System.Drawing.Image)
        Me.tsbAddOrder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddOrder.Name = "tsbAddOrder"
        Me.tsbAddOrder.Size = New System.Drawing.Size(23, 24)
        Me.tsbAddOrder.Text = "Add New Order"
        '
        'tsbOpenOrder
        '
        Me.tsbOpenOrder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenOrder.Image = CType(resources.GetObject("tsbOpenOrder.Image"), System.Drawing.Image)
        Me.tsbOpenOrder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenOrder.Name = "tsbOpenOrder"
        Me.tsbOpenOrder.Size = New System.Drawing.Size(23, 24)
        Me.tsbOpenOrder.Text = "Open Selected Order"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 24)
        Me.ToolStripButton1.Text = "Create copy of selected order"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'SearchLabel
        '
        Me.SearchLabel.Name = "SearchLabel"
        Me.SearchLabel.Size = New System.Drawing.Size(42, 24)
        Me.SearchLabel.Text = "Search"
        '
        'txtSearch
        '
        Me.txtSearch.AutoSize = False
        Me.txtSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(116, 23)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = CType(resources.GetObject("tsbSearch.Image"), System.Drawing.Image)
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(23, 24)
        Me.tsbSearch.Text = "Search for orders"
        '
        'tsbResetSearch
        '
        Me.tsbResetSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbResetSearch.Image = CType(resources.GetObject("tsbResetSearch.Image"), System.Drawing.Image)
        Me.tsbResetSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbResetSearch.Name = "tsbResetSearch"
        Me.tsbResetSearch.Size = New System.Drawing.Size(23, 24)
        Me.tsbResetSearch.Text = "ToolStripButton1"
        Me.tsbResetSearch.ToolTipText = "Reset the current search"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(48, 24)
        Me.ToolStripLabel1.Text = "   Status"
        '
        'tscbxStatus
        '
        Me.tscbxStatus.AutoSize = False
        Me.tscbxStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbxStatus.Items.AddRange(New Object() {"", "All Active Orders"})
        Me.tscbxStatus.Name = "tscbxStatus"
        Me.tscbxStatus.Size = New System.Drawing.Size(139, 23)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(36, 24)
        Me.ToolStripLabel2.Text = "  Paid"
        '
        'tscbxPaid
        '
        Me.tscbxPaid.AutoSize = False
        Me.tscbxPaid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbxPaid.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscbxPaid.Items.AddRange(New Object() {"", "Paid", "Unpaid"})
        Me.tscbxPaid.Name = "tscbxPaid"
        Me.tscbxPaid.Size = New System.Drawing.Size(87, 23)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(58, 24)
        Me.ToolStripLabel3.Text = "  Invoiced"
        '
        'tscbxInvoiced
        '
        Me.tscbxInvoiced.AutoSize = False
        Me.tscbxInvoiced.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbxInvoiced.Items.AddRange(New Object() {"", "Invoiced", "Not Invoiced"})
        Me.tscbxInvoiced.Name = "tscbxInvoiced"
        Me.tscbxInvoiced.Size = New System.Drawing.Size(90, 23)
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(35, 24)
        Me.ToolStripLabel4.Text = "  Year"
        '
        'tscbxYear
        '
        Me.tscbxYear.AutoSize = False
        Me.tscbxYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbxYear.Name = "tscbxYear"
        Me.tscbxYear.Size = New System.Drawing.Size(75, 23)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'tsbShowInfoPane
        '
        Me.tsbShowInfoPane.CheckOnClick = True
        Me.tsbShowInfoPane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowInfoPane.Image = My.Resources.window_split_ver
        Me.tsbShowInfoPane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowInfoPane.Name = "tsbShowInfoPane"
        Me.tsbShowInfoPane.Size = New System.Drawing.Size(23, 20)
        Me.tsbShowInfoPane.Text = "ToolStripButton2"
        Me.tsbShowInfoPane.ToolTipText = "Show/hide order info pane"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'tsbHelp
        '
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 20)
        Me.tsbHelp.Text = "Click for help..."
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrdersToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1134, 28)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'OrdersToolStripMenuItem
        '
        Me.OrdersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewOrdersToolStripMenuItem, Me.ToolStripMenuItem1, Me.OpenSelectedOrderToolStripMenuItem, Me.AddNewOrderToolStripMenuItem, Me.ToolStripMenuItem2, Me.CopyOrderToolStripMenuItem})
        Me.OrdersToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.OrdersToolStripMenuItem.Name = "OrdersToolStripMenuItem"
        Me.OrdersToolStripMenuItem.Size = New System.Drawing.Size(108, 24)
        Me.OrdersToolStripMenuItem.Text = "&Orders && Quotes"
        '
        'ViewOrdersToolStripMenuItem
        '
        Me.ViewOrdersToolStripMenuItem.Image = CType(resources.GetObject("ViewOrdersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewOrdersToolStripMenuItem.Name = "ViewOrdersToolStripMenuItem"
        Me.ViewOrdersToolStripMenuItem.Size = New System.Drawing.Size(249, 38)
        Me.ViewOrdersToolStripMenuItem.Text = "&View Orders && Quotes..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(246, 6)
        '
        'OpenSelectedOrderToolStripMenuItem
        '
        Me.OpenSelectedOrderToolStripMenuItem.Image = CType(resources.GetObject("OpenSelectedOrderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenSelectedOrderToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.OpenSelectedOrderToolStripMenuItem.Name = "OpenSelectedOrderToolStripMenuItem"
        Me.OpenSelectedOrderToolStripMenuItem.Size = New System.Drawing.Size(249, 38)
        Me.OpenSelectedOrderToolStripMenuItem.Text = "&Edit Selected Order..."
        '
        'AddNewOrderToolStripMenuItem
        '
        Me.AddNewOrderToolStripMenuItem.Image = CType(resources.GetObject("AddNewOrderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddNewOrderToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.AddNewOrderToolStripMenuItem.Name = "AddNewOrderToolStripMenuItem"
        Me.AddNewOrderToolStripMenuItem.Size = New System.Drawing.Size(249, 38)
        Me.AddNewOrderToolStripMenuItem.Text = "&Add New Order..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(246, 6)
        '
        'CopyOrderToolStripMenuItem
        '
        Me.CopyOrderToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CopyOrderToolStripMenuItem.Name = "CopyOrderToolStripMenuItem"
        Me.CopyOrderToolStripMenuItem.Size = New System.Drawing.Size(249, 38)
        Me.CopyOrderToolStripMenuItem.Text = "Create &Copy of Selected Order"
        '
        'InfoPanel
        '
        Me.InfoPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InfoPanel.Controls.Add(Me.TabControl1)
        Me.InfoPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoPanel.Location = New System.Drawing.Point(0, 0)
        Me.InfoPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.InfoPanel.Name = "InfoPanel"
        Me.InfoPanel.Size = New System.Drawing.Size(874, 292)
        Me.InfoPanel.TabIndex = 9
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpPurchaseHistory)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(870, 288)
        Me.TabControl1.TabIndex = 0
        '
        'tpPurchaseHistory
        '
        Me.tpPurchaseHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpPurchaseHistory.Controls.Add(Me.PurchaseHistoryElementHost)
        Me.tpPurchaseHistory.Location = New System.Drawing.Point(4, 24)
        Me.tpPurchaseHistory.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpPurchaseHistory.Name = "tpPurchaseHistory"
        Me.tpPurchaseHistory.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.tpPurchaseHistory.Size = New System.Drawing.Size(862, 260)
        Me.tpPurchaseHistory.TabIndex = 0
        Me.tpPurchaseHistory.Text = "Purchase History"
        '
        'PurchaseHistoryElementHost
        '
        Me.PurchaseHistoryElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PurchaseHistoryElementHost.Location = New System.Drawing.Point(4, 3)
        Me.PurchaseHistoryElementHost.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PurchaseHistoryElementHost.Name = "PurchaseHistoryElementHost"
        Me.PurchaseHistoryElementHost.Size = New System.Drawing.Size(854, 254)
        Me.PurchaseHistoryElementHost.TabIndex = 0
        Me.PurchaseHistoryElementHost.Text = "ElementHost1"
        Me.PurchaseHistoryElementHost.Child = Nothing
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 27)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.InfoPanel)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(874, 582)
        Me.SplitContainer1.SplitterDistance = 285
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 10
        '
        'frmOrders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 632)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MinimumSize = New System.Drawing.Size(289, 282)
        Me.Name = "frmOrders"
        Me.Text = "Orders & Quotes"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.InfoPanel.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpPurchaseHistory.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
