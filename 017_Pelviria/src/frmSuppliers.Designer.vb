<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSuppliers
    Inherits Pelviria.Classes.DpiAwareForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SuppliersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSuppliersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tslSearch As System.Windows.Forms.ToolStripLabel
    Friend WithEvents pnBottom As System.Windows.Forms.Panel
    Friend WithEvents pnCustomerLowerRight As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpPurchaseHistory As System.Windows.Forms.TabPage
    Friend WithEvents tpDocuments As System.Windows.Forms.TabPage
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents pnCustomerNotes As System.Windows.Forms.Panel
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cxmPurchaseHistory As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CreateCopyOfSelectedPurchaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cxmPurchase As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditSupplierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewSupplierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSupplierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RaiseNewPurchaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpHistory As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbShowInfoPane As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ProductHistoryElementHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents PurchasesHistoryElementHost As System.Windows.Forms.Integration.ElementHost
    Friend WithEvents SplitContainer1 As SplitContainer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ListView1 As listview_NoFlicker
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSuppliers))
        Me.ListView1 = New Pelviria.frmSuppliers.listview_NoFlicker()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cxmPurchase = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditSupplierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewSupplierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSupplierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RaiseNewPurchaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SuppliersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewSuppliersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslSearch = New System.Windows.Forms.ToolStripLabel()
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbReset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbShowInfoPane = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnBottom = New System.Windows.Forms.Panel()
        Me.pnCustomerLowerRight = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpHistory = New System.Windows.Forms.TabPage()
        Me.ProductHistoryElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.tpPurchaseHistory = New System.Windows.Forms.TabPage()
        Me.PurchasesHistoryElementHost = New System.Windows.Forms.Integration.ElementHost()
        Me.tpDocuments = New System.Windows.Forms.TabPage()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.pnCustomerNotes = New System.Windows.Forms.Panel()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cxmPurchaseHistory = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cxmPurchase.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnBottom.SuspendLayout()
        Me.pnCustomerLowerRight.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpHistory.SuspendLayout()
        Me.tpPurchaseHistory.SuspendLayout()
        Me.pnCustomerNotes.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.cxmPurchaseHistory.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader5, Me.ColumnHeader4, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.ListView1.ContextMenuStrip = Me.cxmPurchase
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.ListView1.MinimumSize = New System.Drawing.Size(4, 142)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(816, 263)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Supplier Name"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Account No."
        Me.ColumnHeader2.Width = 81
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Main Tel."
        Me.ColumnHeader3.Width = 120
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Main FAX"
        Me.ColumnHeader5.Width = 120
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Contact Name"
        Me.ColumnHeader4.Width = 200
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Contact Tel."
        Me.ColumnHeader6.Width = 120
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Contact FAX"
        Me.ColumnHeader7.Width = 120
        '
        'cxmPurchase
        '
        Me.cxmPurchase.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cxmPurchase.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditSupplierToolStripMenuItem, Me.AddNewSupplierToolStripMenuItem, Me.DeleteSupplierToolStripMenuItem, Me.ToolStripSeparator2, Me.RaiseNewPurchaseToolStripMenuItem})
        Me.cxmPurchase.Name = "cxmPurchase"
        Me.cxmPurchase.Size = New System.Drawing.Size(184, 114)
        '
        'EditSupplierToolStripMenuItem
        '
        Me.EditSupplierToolStripMenuItem.Image = CType(resources.GetObject("EditSupplierToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditSupplierToolStripMenuItem.Name = "EditSupplierToolStripMenuItem"
        Me.EditSupplierToolStripMenuItem.Size = New System.Drawing.Size(183, 26)
        Me.EditSupplierToolStripMenuItem.Text = "&Edit Supplier"
        '
        'AddNewSupplierToolStripMenuItem
        '
        Me.AddNewSupplierToolStripMenuItem.Image = CType(resources.GetObject("AddNewSupplierToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddNewSupplierToolStripMenuItem.Name = "AddNewSupplierToolStripMenuItem"
        Me.AddNewSupplierToolStripMenuItem.Size = New System.Drawing.Size(183, 26)
        Me.AddNewSupplierToolStripMenuItem.Text = "&Add New Supplier"
        '
        'DeleteSupplierToolStripMenuItem
        '
        Me.DeleteSupplierToolStripMenuItem.Image = CType(resources.GetObject("DeleteSupplierToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteSupplierToolStripMenuItem.Name = "DeleteSupplierToolStripMenuItem"
        Me.DeleteSupplierToolStripMenuItem.Size = New System.Drawing.Size(183, 26)
        Me.DeleteSupplierToolStripMenuItem.Text = "&Delete Supplier"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(180, 6)
        '
        'RaiseNewPurchaseToolStripMenuItem
        '
        Me.RaiseNewPurchaseToolStripMenuItem.Image = CType(resources.GetObject("RaiseNewPurchaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RaiseNewPurchaseToolStripMenuItem.Name = "RaiseNewPurchaseToolStripMenuItem"
        Me.RaiseNewPurchaseToolStripMenuItem.Size = New System.Drawing.Size(183, 26)
        Me.RaiseNewPurchaseToolStripMenuItem.Text = "&Raise New Purchase"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "add.png")
        Me.ImageList1.Images.SetKeyName(1, "delete.png")
        Me.ImageList1.Images.SetKeyName(2, "edit.png")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SuppliersToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 25)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(75, NotesHeaderPanelHeight)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'SuppliersToolStripMenuItem
        '
        Me.SuppliersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewSuppliersToolStripMenuItem, Me.EditToolStripMenuItem, Me.AddToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.SuppliersToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.SuppliersToolStripMenuItem.Name = "SuppliersToolStripMenuItem"
        Me.SuppliersToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.SuppliersToolStripMenuItem.Text = "S&uppliers"
        '
        'ViewSuppliersToolStripMenuItem
        '
        Me.ViewSuppliersToolStripMenuItem.Image = CType(resources.GetObject("ViewSuppliersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewSuppliersToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ViewSuppliersToolStripMenuItem.Name = "ViewSuppliersToolStripMenuItem"
        Me.ViewSuppliersToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.ViewSuppliersToolStripMenuItem.Text = "&View Suppliers"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.EditToolStripMenuItem.Text = "&Edit Selected Supplier"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.AddToolStripMenuItem.Text = "&Add New Supplier"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(204, 26)
        Me.DeleteToolStripMenuItem.Text = "&Delete Selected Supplier"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAdd, Me.tsbEdit, Me.tsbDelete, Me.ToolStripSeparator1, Me.tslSearch, Me.txtSearch, Me.tsbSearch, Me.tsbReset, Me.ToolStripSeparator3, Me.tsbShowInfoPane, Me.ToolStripSeparator4, Me.tsbHelp})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(816, 25)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbAdd
        '
        Me.tsbAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAdd.Image = CType(resources.GetObject("tsbAdd.Image"), System.Drawing.Image)
        Me.tsbAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAdd.Name = "tsbAdd"
        Me.tsbAdd.Size = New System.Drawing.Size(23, 22)
        Me.tsbAdd.Text = "Add Supplier"
        '
        'tsbEdit
        '
        Me.tsbEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEdit.Image = CType(resources.GetObject("tsbEdit.Image"), System.Drawing.Image)
        Me.tsbEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEdit.Name = "tsbEdit"
        Me.tsbEdit.Size = New System.Drawing.Size(23, 22)
        Me.tsbEdit.Text = "Edit Selected Supplier"
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(23, 22)
        Me.tsbDelete.Text = "Delete Selected Supplier"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tslSearch
        '
        Me.tslSearch.Name = "tslSearch"
        Me.tslSearch.Size = New System.Drawing.Size(42, 22)
        Me.tslSearch.Text = "Search"
        '
        'txtSearch
        '
        Me.txtSearch.AutoSize = False
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSearch.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(SearchBoxWidth, 21)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = CType(resources.GetObject("tsbSearch.Image"), System.Drawing.Image)
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbSearch.Text = "Search Suppliers"
        '
        'tsbReset
        '
        Me.tsbReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReset.Image = CType(resources.GetObject("tsbReset.Image"), System.Drawing.Image)
        Me.tsbReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReset.Name = "tsbReset"
        Me.tsbReset.Size = New System.Drawing.Size(23, 22)
        Me.tsbReset.Text = "Reset Search"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbShowInfoPane
        '
        Me.tsbShowInfoPane.CheckOnClick = True
        Me.tsbShowInfoPane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowInfoPane.Image = My.Resources.Resources.window_split_ver
        Me.tsbShowInfoPane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowInfoPane.Name = "tsbShowInfoPane"
        Me.tsbShowInfoPane.Size = New System.Drawing.Size(23, 22)
        Me.tsbShowInfoPane.Text = "ToolStripButton1"
        Me.tsbShowInfoPane.ToolTipText = "Show/hide supplier info pane"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbHelp
        '
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 22)
        Me.tsbHelp.Text = "Click for help..."
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(816, 471)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(816, 496)
        Me.ToolStripContainer1.TabIndex = 4
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnBottom)
        Me.SplitContainer1.Panel2MinSize = 100
        Me.SplitContainer1.Size = New System.Drawing.Size(816, 471)
        Me.SplitContainer1.SplitterDistance = 263
        Me.SplitContainer1.TabIndex = 8
        '
        'pnBottom
        '
        Me.pnBottom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnBottom.Controls.Add(Me.pnCustomerLowerRight)
        Me.pnBottom.Controls.Add(Me.Splitter2)
        Me.pnBottom.Controls.Add(Me.pnCustomerNotes)
        Me.pnBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnBottom.Location = New System.Drawing.Point(0, 0)
        Me.pnBottom.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.pnBottom.MinimumSize = New System.Drawing.Size(4, 43)
        Me.pnBottom.Name = "pnBottom"
        Me.pnBottom.Size = New System.Drawing.Size(816, 204)
        Me.pnBottom.TabIndex = 7
        '
        'pnCustomerLowerRight
        '
        Me.pnCustomerLowerRight.Controls.Add(Me.TabControl1)
        Me.pnCustomerLowerRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnCustomerLowerRight.Location = New System.Drawing.Point(301, 0)
        Me.pnCustomerLowerRight.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.pnCustomerLowerRight.Name = "pnCustomerLowerRight"
        Me.pnCustomerLowerRight.Size = New System.Drawing.Size(511, 200)
        Me.pnCustomerLowerRight.TabIndex = 2
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpHistory)
        Me.TabControl1.Controls.Add(Me.tpPurchaseHistory)
        Me.TabControl1.Controls.Add(Me.tpDocuments)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(511, 200)
        Me.TabControl1.TabIndex = 2
        '
        'tpHistory
        '
        Me.tpHistory.BackColor = System.Drawing.SystemColors.Control
        Me.tpHistory.Controls.Add(Me.ProductHistoryElementHost)
        Me.tpHistory.Location = New System.Drawing.Point(4, NotesHeaderPanelHeight)
        Me.tpHistory.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.tpHistory.Name = "tpHistory"
        Me.tpHistory.Padding = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.tpHistory.Size = New System.Drawing.Size(503, 172)
        Me.tpHistory.TabIndex = 2
        Me.tpHistory.Text = "Product Sales History"
        '
        'ProductHistoryElementHost
        '
        Me.ProductHistoryElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductHistoryElementHost.Location = New System.Drawing.Point(6, 7)
        Me.ProductHistoryElementHost.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.ProductHistoryElementHost.Name = "ProductHistoryElementHost"
        Me.ProductHistoryElementHost.Size = New System.Drawing.Size(491, 158)
        Me.ProductHistoryElementHost.TabIndex = 0
        Me.ProductHistoryElementHost.Text = "ElementHost1"
        Me.ProductHistoryElementHost.Child = Nothing
        '
        'tpPurchaseHistory
        '
        Me.tpPurchaseHistory.Controls.Add(Me.PurchasesHistoryElementHost)
        Me.tpPurchaseHistory.Location = New System.Drawing.Point(4, NotesHeaderPanelHeight)
        Me.tpPurchaseHistory.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.tpPurchaseHistory.Name = "tpPurchaseHistory"
        Me.tpPurchaseHistory.Padding = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.tpPurchaseHistory.Size = New System.Drawing.Size(503, 172)
        Me.tpPurchaseHistory.TabIndex = 0
        Me.tpPurchaseHistory.Text = "Purchase History"
        Me.tpPurchaseHistory.UseVisualStyleBackColor = True
        '
        'PurchasesHistoryElementHost
        '
        Me.PurchasesHistoryElementHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PurchasesHistoryElementHost.Location = New System.Drawing.Point(6, 7)
        Me.PurchasesHistoryElementHost.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.PurchasesHistoryElementHost.Name = "PurchasesHistoryElementHost"
        Me.PurchasesHistoryElementHost.Size = New System.Drawing.Size(491, 158)
        Me.PurchasesHistoryElementHost.TabIndex = 0
        Me.PurchasesHistoryElementHost.Text = "ElementHost1"
        Me.PurchasesHistoryElementHost.Child = Nothing
        '
        'tpDocuments
        '
        Me.tpDocuments.Location = New System.Drawing.Point(4, NotesHeaderPanelHeight)
        Me.tpDocuments.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.tpDocuments.Name = "tpDocuments"
        Me.tpDocuments.Padding = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.tpDocuments.Size = New System.Drawing.Size(503, 172)
        Me.tpDocuments.TabIndex = 1
        Me.tpDocuments.Text = "Documents"
        Me.tpDocuments.UseVisualStyleBackColor = True
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(296, 0)
        Me.Splitter2.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.Splitter2.MinSize = 50
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(5, 200)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'pnCustomerNotes
        '
        Me.pnCustomerNotes.Controls.Add(Me.txtNotes)
        Me.pnCustomerNotes.Controls.Add(Me.Panel5)
        Me.pnCustomerNotes.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnCustomerNotes.Location = New System.Drawing.Point(0, 0)
        Me.pnCustomerNotes.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.pnCustomerNotes.MinimumSize = New System.Drawing.Size(43, 0)
        Me.pnCustomerNotes.Name = "pnCustomerNotes"
        Me.pnCustomerNotes.Size = New System.Drawing.Size(296, 200)
        Me.pnCustomerNotes.TabIndex = 0
        '
        'txtNotes
        '
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Location = New System.Drawing.Point(0, NotesHeaderPanelHeight)
        Me.txtNotes.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ReadOnly = True
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(296, 176)
        Me.txtNotes.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Control
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(296, NotesHeaderPanelHeight)
        Me.Panel5.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Notes"
        '
        'cxmPurchaseHistory
        '
        Me.cxmPurchaseHistory.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cxmPurchaseHistory.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateCopyOfSelectedPurchaseToolStripMenuItem})
        Me.cxmPurchaseHistory.Name = "cxmPurchaseHistory"
        Me.cxmPurchaseHistory.Size = New System.Drawing.Size(256, 30)
        '
        'CreateCopyOfSelectedPurchaseToolStripMenuItem
        '
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem.Image = CType(resources.GetObject("CreateCopyOfSelectedPurchaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem.Name = "CreateCopyOfSelectedPurchaseToolStripMenuItem"
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem.Size = New System.Drawing.Size(255, 26)
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem.Text = "Create &Copy of Selected Purchase"
        '
        'frmSuppliers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(816, 496)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.MinimumSize = New System.Drawing.Size(511, 512)
        Me.Name = "frmSuppliers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Suppliers"
        Me.cxmPurchase.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnBottom.ResumeLayout(False)
        Me.pnCustomerLowerRight.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpHistory.ResumeLayout(False)
        Me.tpPurchaseHistory.ResumeLayout(False)
        Me.pnCustomerNotes.ResumeLayout(False)
        Me.pnCustomerNotes.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.cxmPurchaseHistory.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
