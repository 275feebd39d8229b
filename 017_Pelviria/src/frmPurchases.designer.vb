<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurchases
    Inherits Classes.DpiAwareForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNewPurchase As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpenPurchase As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxSupplier As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxStatus As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxYear As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents PurchasesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSelectedOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewOrdersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SearchLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbResetSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CreateCopyOfSelectedPurchaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsbCopyPurchase As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslPaid As ToolStripLabel
    Friend WithEvents tscbxPaid As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChooseColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurchases))
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChooseColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbNewPurchase = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpenPurchase = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopyPurchase = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SearchLabel = New System.Windows.Forms.ToolStripLabel()
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbResetSearch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tscbxSupplier = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tscbxStatus = New System.Windows.Forms.ToolStripComboBox()
        Me.tslPaid = New System.Windows.Forms.ToolStripLabel()
        Me.tscbxPaid = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.tscbxYear = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.PurchasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenSelectedOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 408)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(833, 19)
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 816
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
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 25)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(833, 383)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.VirtualMode = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateCopyOfSelectedPurchaseToolStripMenuItem, Me.ToolStripSeparator2, Me.ChooseColumnsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(252, 76)
        '
        'CreateCopyOfSelectedPurchaseToolStripMenuItem
        '
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem.Image = CType(resources.GetObject("CreateCopyOfSelectedPurchaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem.Name = "CreateCopyOfSelectedPurchaseToolStripMenuItem"
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.CreateCopyOfSelectedPurchaseToolStripMenuItem.Text = "Create &Copy of Selected Purchase"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(248, 6)
        '
        'ChooseColumnsToolStripMenuItem
        '
        Me.ChooseColumnsToolStripMenuItem.Image = CType(resources.GetObject("ChooseColumnsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ChooseColumnsToolStripMenuItem.Name = "ChooseColumnsToolStripMenuItem"
        Me.ChooseColumnsToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.ChooseColumnsToolStripMenuItem.Text = "Ch&oose Columns"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNewPurchase, Me.tsbOpenPurchase, Me.tsbCopyPurchase, Me.ToolStripSeparator1, Me.SearchLabel, Me.txtSearch, Me.tsbSearch, Me.tsbResetSearch, Me.ToolStripLabel1, Me.tscbxSupplier, Me.ToolStripLabel2, Me.tscbxStatus, Me.tslPaid, Me.tscbxPaid, Me.ToolStripLabel3, Me.tscbxYear, Me.ToolStripSeparator3, Me.tsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(833, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.TabStop = True
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbNewPurchase
        '
        Me.tsbNewPurchase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNewPurchase.Image = CType(resources.GetObject("tsbNewPurchase.Image"), System.Drawing.Image)
        Me.tsbNewPurchase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNewPurchase.Name = "tsbNewPurchase"
        Me.tsbNewPurchase.Size = New System.Drawing.Size(23, 22)
        Me.tsbNewPurchase.Text = "Create New Purchase"
        Me.tsbNewPurchase.ToolTipText = "Create New Purchase"
        '
        'tsbOpenPurchase
        '
        Me.tsbOpenPurchase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpenPurchase.Image = CType(resources.GetObject("tsbOpenPurchase.Image"), System.Drawing.Image)
        Me.tsbOpenPurchase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenPurchase.Name = "tsbOpenPurchase"
        Me.tsbOpenPurchase.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpenPurchase.Text = "Open Selected Purchase"
        '
        'tsbCopyPurchase
        '
        Me.tsbCopyPurchase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopyPurchase.Image = CType(resources.GetObject("tsbCopyPurchase.Image"), System.Drawing.Image)
        Me.tsbCopyPurchase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopyPurchase.Name = "tsbCopyPurchase"
        Me.tsbCopyPurchase.Size = New System.Drawing.Size(23, 22)
        Me.tsbCopyPurchase.Text = "Copy Purchase"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'SearchLabel
        '
        Me.SearchLabel.Name = "SearchLabel"
        Me.SearchLabel.Size = New System.Drawing.Size(42, 22)
        Me.SearchLabel.Text = "Search"
        '
        'txtSearch
        '
        Me.txtSearch.AutoSize = False
        Me.txtSearch.BackColor = System.Drawing.Color.White
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(86, 23)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.Image = CType(resources.GetObject("tsbSearch.Image"), System.Drawing.Image)
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbSearch.Text = "Search for Purchases"
        '
        'tsbResetSearch
        '
        Me.tsbResetSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbResetSearch.Image = CType(resources.GetObject("tsbResetSearch.Image"), System.Drawing.Image)
        Me.tsbResetSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbResetSearch.Name = "tsbResetSearch"
        Me.tsbResetSearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbResetSearch.Text = "Reset the current search"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(56, 22)
        Me.ToolStripLabel1.Text = "  Supplier"
        '
        'tscbxSupplier
        '
        Me.tscbxSupplier.AutoSize = False
        Me.tscbxSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbxSupplier.Name = "tscbxSupplier"
        Me.tscbxSupplier.Size = New System.Drawing.Size(103, 23)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripLabel2.Text = "  Status"
        '
        'tscbxStatus
        '
        Me.tscbxStatus.AutoSize = False
        Me.tscbxStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbxStatus.Items.AddRange(New Object() {""})
        Me.tscbxStatus.Name = "tscbxStatus"
        Me.tscbxStatus.Size = New System.Drawing.Size(103, 23)
        '
        'tslPaid
        '
        Me.tslPaid.Name = "tslPaid"
        Me.tslPaid.Size = New System.Drawing.Size(30, 22)
        Me.tslPaid.Text = "Paid"
        '
        'tscbxPaid
        '
        Me.tscbxPaid.AutoSize = False
        Me.tscbxPaid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbxPaid.Items.AddRange(New Object() {"", "Paid", "Unpaid"})
        Me.tscbxPaid.Name = "tscbxPaid"
        Me.tscbxPaid.Size = New System.Drawing.Size(65, 23)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(35, 22)
        Me.ToolStripLabel3.Text = "  Year"
        '
        'tscbxYear
        '
        Me.tscbxYear.AutoSize = False
        Me.tscbxYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbxYear.Name = "tscbxYear"
        Me.tscbxYear.Size = New System.Drawing.Size(65, 23)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PurchasesToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(5, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(843, 21)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'PurchasesToolStripMenuItem
        '
        Me.PurchasesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewOrdersToolStripMenuItem, Me.ToolStripMenuItem1, Me.OpenSelectedOrderToolStripMenuItem, Me.AddNewOrderToolStripMenuItem})
        Me.PurchasesToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.PurchasesToolStripMenuItem.Name = "PurchasesToolStripMenuItem"
        Me.PurchasesToolStripMenuItem.Size = New System.Drawing.Size(72, 17)
        Me.PurchasesToolStripMenuItem.Text = "Purch&ases"
        '
        'ViewOrdersToolStripMenuItem
        '
        Me.ViewOrdersToolStripMenuItem.Image = CType(resources.GetObject("ViewOrdersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewOrdersToolStripMenuItem.Name = "ViewOrdersToolStripMenuItem"
        Me.ViewOrdersToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ViewOrdersToolStripMenuItem.Text = "&View Purchases..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(198, 6)
        '
        'OpenSelectedOrderToolStripMenuItem
        '
        Me.OpenSelectedOrderToolStripMenuItem.Image = CType(resources.GetObject("OpenSelectedOrderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenSelectedOrderToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.OpenSelectedOrderToolStripMenuItem.Name = "OpenSelectedOrderToolStripMenuItem"
        Me.OpenSelectedOrderToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.OpenSelectedOrderToolStripMenuItem.Text = "&Edit Selected Purchase..."
        '
        'AddNewOrderToolStripMenuItem
        '
        Me.AddNewOrderToolStripMenuItem.Image = CType(resources.GetObject("AddNewOrderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddNewOrderToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.AddNewOrderToolStripMenuItem.Name = "AddNewOrderToolStripMenuItem"
        Me.AddNewOrderToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.AddNewOrderToolStripMenuItem.Text = "&Add New Purchase..."
        '
        'frmPurchases
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(833, 427)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmPurchases"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Purchases & Expenses"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
