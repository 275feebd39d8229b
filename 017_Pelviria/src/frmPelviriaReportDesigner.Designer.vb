Partial Class frmPelviriaReportDesigner
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPelviriaReportDesigner))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Product", 0, 0)
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Customers", 0, 0)
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Orders & Quotes", 1, 1)
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Products", 2, 2)
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Purchases", 3, 3)
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblDefaultPrinter = New System.Windows.Forms.ToolStripLabel()
        Me.ddlPrinter = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbInsertText = New System.Windows.Forms.ToolStripButton()
        Me.ddlFonts = New System.Windows.Forms.ToolStripComboBox()
        Me.ddlFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.tbBold = New System.Windows.Forms.ToolStripButton()
        Me.tbItalics = New System.Windows.Forms.ToolStripButton()
        Me.tbUnderline = New System.Windows.Forms.ToolStripButton()
        Me.tbFontLeftJustify = New System.Windows.Forms.ToolStripButton()
        Me.tbFontCentreJustify = New System.Windows.Forms.ToolStripButton()
        Me.tbFontRightJustify = New System.Windows.Forms.ToolStripButton()
        Me.tbFontColour = New System.Windows.Forms.ToolStripButton()
        Me.tbIsBarcode = New System.Windows.Forms.ToolStripButton()
        Me.lblIsBarcode = New System.Windows.Forms.ToolStripLabel()
        Me.txtFormatString = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbSave = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmsControls = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ControlNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BringToFrontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendToBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FrontCentreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.pnExplorer = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpFieldExplorer = New System.Windows.Forms.TabPage()
        Me.tvFieldExplorer = New System.Windows.Forms.TreeView()
        Me.ilFieldExplorer = New System.Windows.Forms.ImageList(Me.components)
        Me.tpReportExplorer = New System.Windows.Forms.TabPage()
        Me.tvReportExplorer = New System.Windows.Forms.TreeView()
        Me.ilReportExplorer = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnPin = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblExplorerTitle = New System.Windows.Forms.Label()
        Me.pnVerticalExplorer = New System.Windows.Forms.Panel()
        Me.btnVertical = New System.Windows.Forms.Button()
        Me.pnExplorerContainer = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnZoom100 = New System.Windows.Forms.Button()
        Me.pnMainContainer = New System.Windows.Forms.Panel()
        Me.pnReportDesignerContainer = New Pelviria.ScrollingPanel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.pnFooter = New System.Windows.Forms.Panel()
        Me.lblPageSize = New System.Windows.Forms.Label()
        Me.lblZoom = New System.Windows.Forms.Label()
        Me.tbZoom = New System.Windows.Forms.TrackBar()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tsFile = New System.Windows.Forms.ToolStrip()
        Me.tbPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.tsbReportMenus = New System.Windows.Forms.ToolStripButton()
        Me.tsbSectionEditor = New System.Windows.Forms.ToolStripButton()
        Me.tsbReportPermissions = New System.Windows.Forms.ToolStripButton()
        Me.tsbIsInvoice = New System.Windows.Forms.ToolStripButton()
        Me.tsbRenderHierarchy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSnapToObjects = New System.Windows.Forms.ToolStripButton()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.tsText = New System.Windows.Forms.ToolStrip()
        Me.tsbInsertPicture = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbInsertBox = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBackgroundColour = New System.Windows.Forms.ToolStripButton()
        Me.tsbBorders = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem51 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem52 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem53 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem54 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem55 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem56 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem57 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem58 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem59 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem62 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem63 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem64 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem65 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem66 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem67 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem68 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem69 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem70 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem71 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem72 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem73 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem74 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem76 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem77 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem78 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem79 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem80 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem81 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem82 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem83 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem84 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem85 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem86 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem87 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem88 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem89 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem91 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem92 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem93 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem94 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem95 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem96 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem97 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem98 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem99 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem101 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem102 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem103 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem104 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem105 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem106 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem107 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem108 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem109 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem110 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem111 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem112 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem113 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem114 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem115 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem116 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem117 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem118 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem119 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem120 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem121 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem122 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem123 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem124 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem125 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem126 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem127 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem128 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem129 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem130 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem131 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem132 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem133 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem134 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem135 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem136 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem137 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem138 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem139 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem140 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem141 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem142 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem143 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem144 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem145 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem146 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem147 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem148 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbBorderRadius = New System.Windows.Forms.ToolStripButton()
        Me.tsPrint = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMergeFields = New System.Windows.Forms.ToolStrip()
        Me.tbFormatPicker = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbCanGrow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHideFormula = New System.Windows.Forms.ToolStripButton()
        Me.tsbValueFormula = New System.Windows.Forms.ToolStripButton()
        Me.tvReportBrowser = New System.Windows.Forms.TreeView()
        Me.ilReportBrowser = New System.Windows.Forms.ImageList(Me.components)
        Me.pnReportBrowserContainer = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tbBrowserNewReport = New System.Windows.Forms.ToolStripButton()
        Me.tbBrowserDeleteReport = New System.Windows.Forms.ToolStripButton()
        Me.tbBrowserRenameReport = New System.Windows.Forms.ToolStripButton()
        Me.tbBrowserCopyReport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbImportReport = New System.Windows.Forms.ToolStripButton()
        Me.tsbExportReport = New System.Windows.Forms.ToolStripButton()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.cmsSections = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MoveUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ofdImportReport = New System.Windows.Forms.OpenFileDialog()
        Me.sfdExportReport = New System.Windows.Forms.SaveFileDialog()
        Me.cmsControls.SuspendLayout()
        Me.pnExplorer.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpFieldExplorer.SuspendLayout()
        Me.tpReportExplorer.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnVerticalExplorer.SuspendLayout()
        Me.pnExplorerContainer.SuspendLayout()
        Me.pnMainContainer.SuspendLayout()
        Me.pnFooter.SuspendLayout()
        CType(Me.tbZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tsFile.SuspendLayout()
        Me.tsText.SuspendLayout()
        Me.tsPrint.SuspendLayout()
        Me.tsMergeFields.SuspendLayout()
        Me.pnReportBrowserContainer.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.cmsSections.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'lblDefaultPrinter
        '
        Me.lblDefaultPrinter.Enabled = False
        Me.lblDefaultPrinter.Name = "lblDefaultPrinter"
        Me.lblDefaultPrinter.Size = New System.Drawing.Size(83, 22)
        Me.lblDefaultPrinter.Text = "Default Printer"
        '
        'ddlPrinter
        '
        Me.ddlPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlPrinter.DropDownWidth = 250
        Me.ddlPrinter.Enabled = False
        Me.ddlPrinter.Name = "ddlPrinter"
        Me.ddlPrinter.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbInsertText
        '
        Me.tsbInsertText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInsertText.Enabled = False
        Me.tsbInsertText.Image = CType(resources.GetObject("tsbInsertText.Image"), System.Drawing.Image)
        Me.tsbInsertText.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInsertText.Name = "tsbInsertText"
        Me.tsbInsertText.Size = New System.Drawing.Size(23, 22)
        Me.tsbInsertText.Text = "Insert Static Text"
        '
        'ddlFonts
        '
        Me.ddlFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFonts.Enabled = False
        Me.ddlFonts.Name = "ddlFonts"
        Me.ddlFonts.Size = New System.Drawing.Size(150, 25)
        '
        'ddlFontSize
        '
        Me.ddlFontSize.Enabled = False
        Me.ddlFontSize.Items.AddRange(New Object() {"", "8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.ddlFontSize.Name = "ddlFontSize"
        Me.ddlFontSize.Size = New System.Drawing.Size(75, 25)
        '
        'tbBold
        '
        Me.tbBold.CheckOnClick = True
        Me.tbBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBold.Enabled = False
        Me.tbBold.Image = CType(resources.GetObject("tbBold.Image"), System.Drawing.Image)
        Me.tbBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBold.Name = "tbBold"
        Me.tbBold.Size = New System.Drawing.Size(23, 22)
        Me.tbBold.Text = "Bold"
        '
        'tbItalics
        '
        Me.tbItalics.CheckOnClick = True
        Me.tbItalics.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbItalics.Enabled = False
        Me.tbItalics.Image = CType(resources.GetObject("tbItalics.Image"), System.Drawing.Image)
        Me.tbItalics.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbItalics.Name = "tbItalics"
        Me.tbItalics.Size = New System.Drawing.Size(23, 22)
        Me.tbItalics.Text = "Italics"
        '
        'tbUnderline
        '
        Me.tbUnderline.CheckOnClick = True
        Me.tbUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbUnderline.Enabled = False
        Me.tbUnderline.Image = CType(resources.GetObject("tbUnderline.Image"), System.Drawing.Image)
        Me.tbUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbUnderline.Name = "tbUnderline"
        Me.tbUnderline.Size = New System.Drawing.Size(23, 22)
        Me.tbUnderline.Text = "Underline"
        '
        'tbFontLeftJustify
        '
        Me.tbFontLeftJustify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFontLeftJustify.Enabled = False
        Me.tbFontLeftJustify.Image = CType(resources.GetObject("tbFontLeftJustify.Image"), System.Drawing.Image)
        Me.tbFontLeftJustify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFontLeftJustify.Name = "tbFontLeftJustify"
        Me.tbFontLeftJustify.Size = New System.Drawing.Size(23, 22)
        Me.tbFontLeftJustify.Text = "Left align text"
        '
        'tbFontCentreJustify
        '
        Me.tbFontCentreJustify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFontCentreJustify.Enabled = False
        Me.tbFontCentreJustify.Image = CType(resources.GetObject("tbFontCentreJustify.Image"), System.Drawing.Image)
        Me.tbFontCentreJustify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFontCentreJustify.Name = "tbFontCentreJustify"
        Me.tbFontCentreJustify.Size = New System.Drawing.Size(23, 22)
        Me.tbFontCentreJustify.Text = "Centre align text"
        '
        'tbFontRightJustify
        '
        Me.tbFontRightJustify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFontRightJustify.Enabled = False
        Me.tbFontRightJustify.Image = CType(resources.GetObject("tbFontRightJustify.Image"), System.Drawing.Image)
        Me.tbFontRightJustify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFontRightJustify.Name = "tbFontRightJustify"
        Me.tbFontRightJustify.Size = New System.Drawing.Size(23, 22)
        Me.tbFontRightJustify.Text = "Right align text"
        '
        'tbFontColour
        '
        Me.tbFontColour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFontColour.Enabled = False
        Me.tbFontColour.Image = CType(resources.GetObject("tbFontColour.Image"), System.Drawing.Image)
        Me.tbFontColour.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFontColour.Name = "tbFontColour"
        Me.tbFontColour.Size = New System.Drawing.Size(23, 22)
        Me.tbFontColour.Text = "ToolStripButton1"
        Me.tbFontColour.ToolTipText = "Text Colour"
        '
        'tbIsBarcode
        '
        Me.tbIsBarcode.CheckOnClick = True
        Me.tbIsBarcode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbIsBarcode.Enabled = False
        Me.tbIsBarcode.Image = CType(resources.GetObject("tbIsBarcode.Image"), System.Drawing.Image)
        Me.tbIsBarcode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbIsBarcode.Name = "tbIsBarcode"
        Me.tbIsBarcode.Size = New System.Drawing.Size(23, 22)
        Me.tbIsBarcode.Text = "Use Code39 Barcode Delimiters"
        '
        'lblIsBarcode
        '
        Me.lblIsBarcode.Enabled = False
        Me.lblIsBarcode.Name = "lblIsBarcode"
        Me.lblIsBarcode.Size = New System.Drawing.Size(73, 22)
        Me.lblIsBarcode.Text = "Field Format"
        '
        'txtFormatString
        '
        Me.txtFormatString.Enabled = False
        Me.txtFormatString.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtFormatString.Name = "txtFormatString"
        Me.txtFormatString.Size = New System.Drawing.Size(150, 25)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tbSave
        '
        Me.tbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSave.Enabled = False
        Me.tbSave.Image = CType(resources.GetObject("tbSave.Image"), System.Drawing.Image)
        Me.tbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSave.Name = "tbSave"
        Me.tbSave.Size = New System.Drawing.Size(23, 22)
        Me.tbSave.Text = "Save"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmsControls
        '
        Me.cmsControls.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ControlNameToolStripMenuItem, Me.ToolStripMenuItem1, Me.BringToFrontToolStripMenuItem, Me.SendToBackToolStripMenuItem, Me.FrontCentreToolStripMenuItem, Me.ToolStripMenuItem4, Me.RenameToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.cmsControls.Name = "ContextMenuStrip1"
        Me.cmsControls.Size = New System.Drawing.Size(154, 148)
        '
        'ControlNameToolStripMenuItem
        '
        Me.ControlNameToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ControlNameToolStripMenuItem.Enabled = False
        Me.ControlNameToolStripMenuItem.Name = "ControlNameToolStripMenuItem"
        Me.ControlNameToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.ControlNameToolStripMenuItem.Text = "ControlName"
        Me.ControlNameToolStripMenuItem.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(150, 6)
        '
        'BringToFrontToolStripMenuItem
        '
        Me.BringToFrontToolStripMenuItem.Image = CType(resources.GetObject("BringToFrontToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BringToFrontToolStripMenuItem.Name = "BringToFrontToolStripMenuItem"
        Me.BringToFrontToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.BringToFrontToolStripMenuItem.Text = "Bring to &Front"
        '
        'SendToBackToolStripMenuItem
        '
        Me.SendToBackToolStripMenuItem.Image = CType(resources.GetObject("SendToBackToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SendToBackToolStripMenuItem.Name = "SendToBackToolStripMenuItem"
        Me.SendToBackToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.SendToBackToolStripMenuItem.Text = "Send to &Back"
        '
        'FrontCentreToolStripMenuItem
        '
        Me.FrontCentreToolStripMenuItem.Image = CType(resources.GetObject("FrontCentreToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FrontCentreToolStripMenuItem.Name = "FrontCentreToolStripMenuItem"
        Me.FrontCentreToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.FrontCentreToolStripMenuItem.Text = "Front && &Centre"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(150, 6)
        '
        'RenameToolStripMenuItem
        '
        Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
        Me.RenameToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.RenameToolStripMenuItem.Text = "&Rename"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.DeleteToolStripMenuItem.Text = "&Delete..."
        '
        'ColorDialog1
        '
        Me.ColorDialog1.FullOpen = True
        '
        'pnExplorer
        '
        Me.pnExplorer.Controls.Add(Me.TabControl1)
        Me.pnExplorer.Controls.Add(Me.Panel3)
        Me.pnExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnExplorer.Location = New System.Drawing.Point(0, 0)
        Me.pnExplorer.Name = "pnExplorer"
        Me.pnExplorer.Size = New System.Drawing.Size(132, 512)
        Me.pnExplorer.TabIndex = 7
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl1.Controls.Add(Me.tpFieldExplorer)
        Me.TabControl1.Controls.Add(Me.tpReportExplorer)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 26)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(132, 486)
        Me.TabControl1.TabIndex = 1
        '
        'tpFieldExplorer
        '
        Me.tpFieldExplorer.Controls.Add(Me.tvFieldExplorer)
        Me.tpFieldExplorer.Location = New System.Drawing.Point(4, 4)
        Me.tpFieldExplorer.Name = "tpFieldExplorer"
        Me.tpFieldExplorer.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFieldExplorer.Size = New System.Drawing.Size(124, 460)
        Me.tpFieldExplorer.TabIndex = 0
        Me.tpFieldExplorer.Text = "Field Explorer"
        Me.tpFieldExplorer.UseVisualStyleBackColor = True
        '
        'tvFieldExplorer
        '
        Me.tvFieldExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFieldExplorer.Enabled = False
        Me.tvFieldExplorer.ImageIndex = 0
        Me.tvFieldExplorer.ImageList = Me.ilFieldExplorer
        Me.tvFieldExplorer.Location = New System.Drawing.Point(3, 3)
        Me.tvFieldExplorer.Name = "tvFieldExplorer"
        TreeNode1.ImageIndex = 0
        TreeNode1.Name = "Node0"
        TreeNode1.SelectedImageIndex = 0
        TreeNode1.Text = "Product"
        Me.tvFieldExplorer.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.tvFieldExplorer.SelectedImageIndex = 0
        Me.tvFieldExplorer.Size = New System.Drawing.Size(118, 454)
        Me.tvFieldExplorer.TabIndex = 2
        '
        'ilFieldExplorer
        '
        Me.ilFieldExplorer.ImageStream = CType(resources.GetObject("ilFieldExplorer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilFieldExplorer.TransparentColor = System.Drawing.Color.Transparent
        Me.ilFieldExplorer.Images.SetKeyName(0, "data_yellow.png")
        Me.ilFieldExplorer.Images.SetKeyName(1, "font.png")
        Me.ilFieldExplorer.Images.SetKeyName(2, "photo_landscape2.png")
        Me.ilFieldExplorer.Images.SetKeyName(3, "merge_field.png")
        '
        'tpReportExplorer
        '
        Me.tpReportExplorer.Controls.Add(Me.tvReportExplorer)
        Me.tpReportExplorer.Location = New System.Drawing.Point(4, 4)
        Me.tpReportExplorer.Name = "tpReportExplorer"
        Me.tpReportExplorer.Padding = New System.Windows.Forms.Padding(3)
        Me.tpReportExplorer.Size = New System.Drawing.Size(124, 456)
        Me.tpReportExplorer.TabIndex = 1
        Me.tpReportExplorer.Text = "Document Explorer"
        Me.tpReportExplorer.UseVisualStyleBackColor = True
        '
        'tvReportExplorer
        '
        Me.tvReportExplorer.ContextMenuStrip = Me.cmsControls
        Me.tvReportExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvReportExplorer.HideSelection = False
        Me.tvReportExplorer.ImageIndex = 0
        Me.tvReportExplorer.ImageList = Me.ilReportExplorer
        Me.tvReportExplorer.LabelEdit = True
        Me.tvReportExplorer.Location = New System.Drawing.Point(3, 3)
        Me.tvReportExplorer.Name = "tvReportExplorer"
        Me.tvReportExplorer.SelectedImageIndex = 0
        Me.tvReportExplorer.Size = New System.Drawing.Size(118, 450)
        Me.tvReportExplorer.TabIndex = 0
        '
        'ilReportExplorer
        '
        Me.ilReportExplorer.ImageStream = CType(resources.GetObject("ilReportExplorer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilReportExplorer.TransparentColor = System.Drawing.Color.Transparent
        Me.ilReportExplorer.Images.SetKeyName(0, "font.png")
        Me.ilReportExplorer.Images.SetKeyName(1, "photo_landscape2.png")
        Me.ilReportExplorer.Images.SetKeyName(2, "merge_field.png")
        Me.ilReportExplorer.Images.SetKeyName(3, "form_blue.png")
        Me.ilReportExplorer.Images.SetKeyName(4, "form_blue_disabled.png")
        Me.ilReportExplorer.Images.SetKeyName(5, "border_all.png")
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Panel3.Controls.Add(Me.btnPin)
        Me.Panel3.Controls.Add(Me.lblExplorerTitle)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.ForeColor = System.Drawing.Color.Black
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(132, 26)
        Me.Panel3.TabIndex = 0
        '
        'btnPin
        '
        Me.btnPin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPin.FlatAppearance.BorderSize = 0
        Me.btnPin.FlatAppearance.MouseOverBackColor = System.Drawing.Color.SteelBlue
        Me.btnPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPin.ImageIndex = 0
        Me.btnPin.ImageList = Me.ImageList1
        Me.btnPin.Location = New System.Drawing.Point(99, 2)
        Me.btnPin.Name = "btnPin"
        Me.btnPin.Size = New System.Drawing.Size(30, 23)
        Me.btnPin.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnPin, "Auto hide")
        Me.btnPin.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "pin_vertical.png")
        Me.ImageList1.Images.SetKeyName(1, "pin_horizontal.png")
        '
        'lblExplorerTitle
        '
        Me.lblExplorerTitle.AutoSize = True
        Me.lblExplorerTitle.Location = New System.Drawing.Point(7, 6)
        Me.lblExplorerTitle.Name = "lblExplorerTitle"
        Me.lblExplorerTitle.Size = New System.Drawing.Size(70, 13)
        Me.lblExplorerTitle.TabIndex = 0
        Me.lblExplorerTitle.Text = "Field Explorer"
        '
        'pnVerticalExplorer
        '
        Me.pnVerticalExplorer.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.pnVerticalExplorer.Controls.Add(Me.btnVertical)
        Me.pnVerticalExplorer.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnVerticalExplorer.Location = New System.Drawing.Point(132, 0)
        Me.pnVerticalExplorer.Name = "pnVerticalExplorer"
        Me.pnVerticalExplorer.Size = New System.Drawing.Size(34, 512)
        Me.pnVerticalExplorer.TabIndex = 8
        Me.pnVerticalExplorer.Visible = False
        '
        'btnVertical
        '
        Me.btnVertical.FlatAppearance.BorderColor = System.Drawing.Color.SteelBlue
        Me.btnVertical.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVertical.Location = New System.Drawing.Point(3, 3)
        Me.btnVertical.Name = "btnVertical"
        Me.btnVertical.Size = New System.Drawing.Size(28, 109)
        Me.btnVertical.TabIndex = 0
        Me.btnVertical.UseVisualStyleBackColor = True
        '
        'pnExplorerContainer
        '
        Me.pnExplorerContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnExplorerContainer.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.pnExplorerContainer.Controls.Add(Me.pnExplorer)
        Me.pnExplorerContainer.Controls.Add(Me.pnVerticalExplorer)
        Me.pnExplorerContainer.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnExplorerContainer.Location = New System.Drawing.Point(633, 0)
        Me.pnExplorerContainer.MinimumSize = New System.Drawing.Size(5, 0)
        Me.pnExplorerContainer.Name = "pnExplorerContainer"
        Me.pnExplorerContainer.Size = New System.Drawing.Size(166, 512)
        Me.pnExplorerContainer.TabIndex = 9
        '
        'btnZoom100
        '
        Me.btnZoom100.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZoom100.Image = CType(resources.GetObject("btnZoom100.Image"), System.Drawing.Image)
        Me.btnZoom100.Location = New System.Drawing.Point(581, 4)
        Me.btnZoom100.Name = "btnZoom100"
        Me.btnZoom100.Size = New System.Drawing.Size(24, 24)
        Me.btnZoom100.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnZoom100, "Reset zoom to 100%")
        Me.btnZoom100.UseVisualStyleBackColor = True
        '
        'pnMainContainer
        '
        Me.pnMainContainer.Controls.Add(Me.pnReportDesignerContainer)
        Me.pnMainContainer.Controls.Add(Me.Splitter1)
        Me.pnMainContainer.Controls.Add(Me.pnExplorerContainer)
        Me.pnMainContainer.Controls.Add(Me.pnFooter)
        Me.pnMainContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnMainContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnMainContainer.Name = "pnMainContainer"
        Me.pnMainContainer.Size = New System.Drawing.Size(799, 543)
        Me.pnMainContainer.TabIndex = 11
        '
        'pnReportDesignerContainer
        '
        Me.pnReportDesignerContainer.AutoScroll = True
        Me.pnReportDesignerContainer.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnReportDesignerContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnReportDesignerContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnReportDesignerContainer.Name = "pnReportDesignerContainer"
        Me.pnReportDesignerContainer.Size = New System.Drawing.Size(630, 512)
        Me.pnReportDesignerContainer.TabIndex = 6
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(630, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 512)
        Me.Splitter1.TabIndex = 11
        Me.Splitter1.TabStop = False
        '
        'pnFooter
        '
        Me.pnFooter.BackColor = System.Drawing.SystemColors.Control
        Me.pnFooter.Controls.Add(Me.btnZoom100)
        Me.pnFooter.Controls.Add(Me.lblPageSize)
        Me.pnFooter.Controls.Add(Me.lblZoom)
        Me.pnFooter.Controls.Add(Me.tbZoom)
        Me.pnFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnFooter.Location = New System.Drawing.Point(0, 512)
        Me.pnFooter.Name = "pnFooter"
        Me.pnFooter.Size = New System.Drawing.Size(799, 31)
        Me.pnFooter.TabIndex = 12
        '
        'lblPageSize
        '
        Me.lblPageSize.AutoSize = True
        Me.lblPageSize.Location = New System.Drawing.Point(13, 9)
        Me.lblPageSize.Name = "lblPageSize"
        Me.lblPageSize.Size = New System.Drawing.Size(0, 13)
        Me.lblPageSize.TabIndex = 2
        '
        'lblZoom
        '
        Me.lblZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblZoom.AutoSize = True
        Me.lblZoom.Location = New System.Drawing.Point(753, 9)
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Size = New System.Drawing.Size(33, 13)
        Me.lblZoom.TabIndex = 1
        Me.lblZoom.Text = "100%"
        '
        'tbZoom
        '
        Me.tbZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbZoom.AutoSize = False
        Me.tbZoom.LargeChange = 10
        Me.tbZoom.Location = New System.Drawing.Point(608, 9)
        Me.tbZoom.Maximum = 100
        Me.tbZoom.Minimum = 1
        Me.tbZoom.Name = "tbZoom"
        Me.tbZoom.Size = New System.Drawing.Size(139, 19)
        Me.tbZoom.TabIndex = 0
        Me.tbZoom.TickFrequency = 10
        Me.tbZoom.Value = 50
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnMainContainer)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(799, 543)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(176, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(799, 593)
        Me.ToolStripContainer1.TabIndex = 12
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsPrint)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsText)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsFile)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsMergeFields)
        '
        'tsFile
        '
        Me.tsFile.Dock = System.Windows.Forms.DockStyle.None
        Me.tsFile.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tsFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSnapToObjects, Me.tsbHelp, Me.tbSave, Me.tbPageSetup, Me.tsbReportMenus, Me.tsbSectionEditor, Me.tsbReportPermissions, Me.tsbIsInvoice, Me.tsbRenderHierarchy, Me.ToolStripSeparator8, Me.tsbSnapToObjects})
        Me.tsFile.Location = New System.Drawing.Point(3, 0)
        Me.tsFile.Name = "tsFile"
        Me.tsFile.Size = New System.Drawing.Size(256, 25)
        Me.tsFile.TabIndex = 5
        '
        'tbPageSetup
        '
        Me.tbPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbPageSetup.Enabled = False
        Me.tbPageSetup.Image = CType(resources.GetObject("tbPageSetup.Image"), System.Drawing.Image)
        Me.tbPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPageSetup.Name = "tbPageSetup"
        Me.tbPageSetup.Size = New System.Drawing.Size(23, 22)
        Me.tbPageSetup.Text = "ToolStripButton1"
        Me.tbPageSetup.ToolTipText = "Page Setup..."
        '
        'tsbReportMenus
        '
        Me.tsbReportMenus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReportMenus.Enabled = False
        Me.tsbReportMenus.Image = CType(resources.GetObject("tsbReportMenus.Image"), System.Drawing.Image)
        Me.tsbReportMenus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReportMenus.Name = "tsbReportMenus"
        Me.tsbReportMenus.Size = New System.Drawing.Size(23, 22)
        Me.tsbReportMenus.Text = "ToolStripButton1"
        Me.tsbReportMenus.ToolTipText = "Choose which menus this report will appear under..."
        '
        'tsbSectionEditor
        '
        Me.tsbSectionEditor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSectionEditor.Enabled = False
        Me.tsbSectionEditor.Image = CType(resources.GetObject("tsbSectionEditor.Image"), System.Drawing.Image)
        Me.tsbSectionEditor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSectionEditor.Name = "tsbSectionEditor"
        Me.tsbSectionEditor.Size = New System.Drawing.Size(23, 22)
        Me.tsbSectionEditor.Text = "ToolStripButton1"
        Me.tsbSectionEditor.ToolTipText = "Document Section Editor..."
        '
        'tsbReportPermissions
        '
        Me.tsbReportPermissions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReportPermissions.Enabled = False
        Me.tsbReportPermissions.Image = CType(resources.GetObject("tsbReportPermissions.Image"), System.Drawing.Image)
        Me.tsbReportPermissions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReportPermissions.Name = "tsbReportPermissions"
        Me.tsbReportPermissions.Size = New System.Drawing.Size(23, 22)
        Me.tsbReportPermissions.Text = "ToolStripButton1"
        Me.tsbReportPermissions.ToolTipText = "Choose which users have access to this document..."
        '
        'tsbIsInvoice
        '
        Me.tsbIsInvoice.CheckOnClick = True
        Me.tsbIsInvoice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbIsInvoice.Enabled = False
        Me.tsbIsInvoice.Image = CType(resources.GetObject("tsbIsInvoice.Image"), System.Drawing.Image)
        Me.tsbIsInvoice.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIsInvoice.Name = "tsbIsInvoice"
        Me.tsbIsInvoice.Size = New System.Drawing.Size(23, 22)
        Me.tsbIsInvoice.Text = "ToolStripButton1"
        Me.tsbIsInvoice.ToolTipText = "This document is an invoice"
        '
        'tsbRenderHierarchy
        '
        Me.tsbRenderHierarchy.CheckOnClick = True
        Me.tsbRenderHierarchy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRenderHierarchy.Enabled = False
        Me.tsbRenderHierarchy.Image = CType(resources.GetObject("tsbRenderHierarchy.Image"), System.Drawing.Image)
        Me.tsbRenderHierarchy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRenderHierarchy.Name = "tsbRenderHierarchy"
        Me.tsbRenderHierarchy.Size = New System.Drawing.Size(23, 22)
        Me.tsbRenderHierarchy.Text = "Show all assembly items..."
        Me.tsbRenderHierarchy.ToolTipText = "Show all assembly items..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSnapToObjects
        '
        Me.tsbSnapToObjects.CheckOnClick = True
        Me.tsbSnapToObjects.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSnapToObjects.Enabled = False
        Me.tsbSnapToObjects.Image = CType(resources.GetObject("tsbSnapToObjects.Image"), System.Drawing.Image)
        Me.tsbSnapToObjects.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSnapToObjects.Name = "tsbSnapToObjects"
        Me.tsbSnapToObjects.Size = New System.Drawing.Size(23, 22)
        Me.tsbSnapToObjects.Text = "ToolStripButton1"
        Me.tsbSnapToObjects.ToolTipText = "Snap to objects (press and hold Alt to temporarily reverse button state)"
        '
        'tsbHelp
        '
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 22)
        Me.tsbHelp.Text = "Click to launch help for the Paperwork Designer..."
        Me.tsbHelp.ToolTipText = "Click to launch help for the Paperwork Designer..."
        '
        'tsText
        '
        Me.tsText.Dock = System.Windows.Forms.DockStyle.None
        Me.tsText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbInsertPicture, Me.ToolStripSeparator2, Me.tsbInsertBox, Me.ToolStripSeparator14, Me.tsbInsertText, Me.ddlFonts, Me.ddlFontSize, Me.tbBold, Me.tbItalics, Me.tbUnderline, Me.tbFontLeftJustify, Me.tbFontCentreJustify, Me.tbFontRightJustify, Me.tbFontColour, Me.ToolStripSeparator21, Me.tsbBackgroundColour, Me.tsbBorders, Me.tsbBorderRadius})
        Me.tsText.Location = New System.Drawing.Point(259, 0)
        Me.tsText.Name = "tsText"
        Me.tsText.Size = New System.Drawing.Size(540, 25)
        Me.tsText.TabIndex = 6
        '
        'tsbInsertPicture
        '
        Me.tsbInsertPicture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInsertPicture.Enabled = False
        Me.tsbInsertPicture.Image = CType(resources.GetObject("tsbInsertPicture.Image"), System.Drawing.Image)
        Me.tsbInsertPicture.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInsertPicture.Name = "tsbInsertPicture"
        Me.tsbInsertPicture.Size = New System.Drawing.Size(23, 22)
        Me.tsbInsertPicture.Text = "ToolStripButton1"
        Me.tsbInsertPicture.ToolTipText = "Insert Picture..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbInsertBox
        '
        Me.tsbInsertBox.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInsertBox.Enabled = False
        Me.tsbInsertBox.Image = CType(resources.GetObject("tsbInsertBox.Image"), System.Drawing.Image)
        Me.tsbInsertBox.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInsertBox.Name = "tsbInsertBox"
        Me.tsbInsertBox.Size = New System.Drawing.Size(23, 22)
        Me.tsbInsertBox.Text = "ToolStripButton1"
        Me.tsbInsertBox.ToolTipText = "Insert Box"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 25)
        '
        'tsbBackgroundColour
        '
        Me.tsbBackgroundColour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBackgroundColour.Enabled = False
        Me.tsbBackgroundColour.Image = CType(resources.GetObject("tsbBackgroundColour.Image"), System.Drawing.Image)
        Me.tsbBackgroundColour.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBackgroundColour.Name = "tsbBackgroundColour"
        Me.tsbBackgroundColour.Size = New System.Drawing.Size(23, 22)
        Me.tsbBackgroundColour.Text = "Background Colour..."
        '
        'tsbBorders
        '
        Me.tsbBorders.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBorders.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem50, Me.ToolStripMenuItem57, Me.ToolStripMenuItem68, Me.ToolStripSeparator16, Me.ToolStripMenuItem69, Me.ToolStripMenuItem89, Me.ToolStripMenuItem109, Me.ToolStripMenuItem129})
        Me.tsbBorders.Enabled = False
        Me.tsbBorders.Image = CType(resources.GetObject("tsbBorders.Image"), System.Drawing.Image)
        Me.tsbBorders.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBorders.Name = "tsbBorders"
        Me.tsbBorders.Size = New System.Drawing.Size(29, 22)
        Me.tsbBorders.Text = "ToolStripDropDownButton1"
        Me.tsbBorders.ToolTipText = "Borders..."
        '
        'ToolStripMenuItem50
        '
        Me.ToolStripMenuItem50.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem51, Me.ToolStripMenuItem52, Me.ToolStripMenuItem53, Me.ToolStripMenuItem54, Me.ToolStripMenuItem55, Me.ToolStripMenuItem56})
        Me.ToolStripMenuItem50.Image = My.Resources.Resources.border_styles
        Me.ToolStripMenuItem50.Name = "ToolStripMenuItem50"
        Me.ToolStripMenuItem50.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem50.Text = "Border Style"
        '
        'ToolStripMenuItem51
        '
        Me.ToolStripMenuItem51.Image = My.Resources.Resources.border_none
        Me.ToolStripMenuItem51.Name = "ToolStripMenuItem51"
        Me.ToolStripMenuItem51.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem51.Text = "None"
        '
        'ToolStripMenuItem52
        '
        Me.ToolStripMenuItem52.Image = My.Resources.Resources.border_style_solid
        Me.ToolStripMenuItem52.Name = "ToolStripMenuItem52"
        Me.ToolStripMenuItem52.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem52.Text = "Solid"
        '
        'ToolStripMenuItem53
        '
        Me.ToolStripMenuItem53.Image = My.Resources.Resources.border_style_dot
        Me.ToolStripMenuItem53.Name = "ToolStripMenuItem53"
        Me.ToolStripMenuItem53.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem53.Text = "Dot"
        '
        'ToolStripMenuItem54
        '
        Me.ToolStripMenuItem54.Image = My.Resources.Resources.border_style_dash
        Me.ToolStripMenuItem54.Name = "ToolStripMenuItem54"
        Me.ToolStripMenuItem54.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem54.Text = "Dash"
        '
        'ToolStripMenuItem55
        '
        Me.ToolStripMenuItem55.Image = My.Resources.Resources.border_style_dash_dot
        Me.ToolStripMenuItem55.Name = "ToolStripMenuItem55"
        Me.ToolStripMenuItem55.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem55.Text = "Dash Dot"
        '
        'ToolStripMenuItem56
        '
        Me.ToolStripMenuItem56.Image = My.Resources.Resources.border_style_dash_dot_dot
        Me.ToolStripMenuItem56.Name = "ToolStripMenuItem56"
        Me.ToolStripMenuItem56.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem56.Text = "Dash Dot Dot"
        '
        'ToolStripMenuItem57
        '
        Me.ToolStripMenuItem57.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem58, Me.ToolStripMenuItem59, Me.ToolStripMenuItem60, Me.ToolStripMenuItem61, Me.ToolStripMenuItem62, Me.ToolStripMenuItem63, Me.ToolStripMenuItem64, Me.ToolStripMenuItem65, Me.ToolStripMenuItem66, Me.ToolStripSeparator15, Me.ToolStripMenuItem67})
        Me.ToolStripMenuItem57.Image = My.Resources.Resources.border_thicknesses
        Me.ToolStripMenuItem57.Name = "ToolStripMenuItem57"
        Me.ToolStripMenuItem57.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem57.Text = "Border Thickness"
        '
        'ToolStripMenuItem58
        '
        Me.ToolStripMenuItem58.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem58.Name = "ToolStripMenuItem58"
        Me.ToolStripMenuItem58.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem58.Text = "0.25 pt"
        Me.ToolStripMenuItem58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem59
        '
        Me.ToolStripMenuItem59.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem59.Name = "ToolStripMenuItem59"
        Me.ToolStripMenuItem59.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem59.Text = "  0.5 pt"
        Me.ToolStripMenuItem59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem60
        '
        Me.ToolStripMenuItem60.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem60.Name = "ToolStripMenuItem60"
        Me.ToolStripMenuItem60.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem60.Text = "0.75 pt"
        Me.ToolStripMenuItem60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem61
        '
        Me.ToolStripMenuItem61.Image = My.Resources.Resources.border_line_one_point
        Me.ToolStripMenuItem61.Name = "ToolStripMenuItem61"
        Me.ToolStripMenuItem61.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem61.Text = "     1 pt"
        Me.ToolStripMenuItem61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem62
        '
        Me.ToolStripMenuItem62.Image = My.Resources.Resources.border_line_one_and_half_point
        Me.ToolStripMenuItem62.Name = "ToolStripMenuItem62"
        Me.ToolStripMenuItem62.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem62.Text = "  1.5 pt"
        Me.ToolStripMenuItem62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem63
        '
        Me.ToolStripMenuItem63.Image = My.Resources.Resources.border_line_two_point
        Me.ToolStripMenuItem63.Name = "ToolStripMenuItem63"
        Me.ToolStripMenuItem63.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem63.Text = "2.25 pt"
        Me.ToolStripMenuItem63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem64
        '
        Me.ToolStripMenuItem64.Image = My.Resources.Resources.border_line_three_point
        Me.ToolStripMenuItem64.Name = "ToolStripMenuItem64"
        Me.ToolStripMenuItem64.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem64.Text = "     3 pt"
        Me.ToolStripMenuItem64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem65
        '
        Me.ToolStripMenuItem65.Image = My.Resources.Resources.border_line_four_and_half_point
        Me.ToolStripMenuItem65.Name = "ToolStripMenuItem65"
        Me.ToolStripMenuItem65.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem65.Text = "  4.5 pt"
        Me.ToolStripMenuItem65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem66
        '
        Me.ToolStripMenuItem66.Image = My.Resources.Resources.border_line_six_point
        Me.ToolStripMenuItem66.Name = "ToolStripMenuItem66"
        Me.ToolStripMenuItem66.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem66.Text = "     6 pt"
        Me.ToolStripMenuItem66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(122, 6)
        '
        'ToolStripMenuItem67
        '
        Me.ToolStripMenuItem67.Name = "ToolStripMenuItem67"
        Me.ToolStripMenuItem67.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem67.Text = "Custom..."
        '
        'ToolStripMenuItem68
        '
        Me.ToolStripMenuItem68.Image = My.Resources.Resources.color_wheel
        Me.ToolStripMenuItem68.Name = "ToolStripMenuItem68"
        Me.ToolStripMenuItem68.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem68.Text = "Border Colour..."
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(160, 6)
        '
        'ToolStripMenuItem69
        '
        Me.ToolStripMenuItem69.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem70, Me.ToolStripMenuItem77, Me.ToolStripMenuItem88})
        Me.ToolStripMenuItem69.Image = CType(resources.GetObject("ToolStripMenuItem69.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem69.Name = "ToolStripMenuItem69"
        Me.ToolStripMenuItem69.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem69.Text = "Left Border"
        '
        'ToolStripMenuItem70
        '
        Me.ToolStripMenuItem70.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem71, Me.ToolStripMenuItem72, Me.ToolStripMenuItem73, Me.ToolStripMenuItem74, Me.ToolStripMenuItem75, Me.ToolStripMenuItem76})
        Me.ToolStripMenuItem70.Image = My.Resources.Resources.border_styles
        Me.ToolStripMenuItem70.Name = "ToolStripMenuItem70"
        Me.ToolStripMenuItem70.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem70.Text = "Left Border Style"
        '
        'ToolStripMenuItem71
        '
        Me.ToolStripMenuItem71.Image = My.Resources.Resources.border_none
        Me.ToolStripMenuItem71.Name = "ToolStripMenuItem71"
        Me.ToolStripMenuItem71.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem71.Text = "None"
        '
        'ToolStripMenuItem72
        '
        Me.ToolStripMenuItem72.Image = My.Resources.Resources.border_style_solid
        Me.ToolStripMenuItem72.Name = "ToolStripMenuItem72"
        Me.ToolStripMenuItem72.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem72.Text = "Solid"
        '
        'ToolStripMenuItem73
        '
        Me.ToolStripMenuItem73.Image = My.Resources.Resources.border_style_dot
        Me.ToolStripMenuItem73.Name = "ToolStripMenuItem73"
        Me.ToolStripMenuItem73.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem73.Text = "Dot"
        '
        'ToolStripMenuItem74
        '
        Me.ToolStripMenuItem74.Image = My.Resources.Resources.border_style_dash
        Me.ToolStripMenuItem74.Name = "ToolStripMenuItem74"
        Me.ToolStripMenuItem74.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem74.Text = "Dash"
        '
        'ToolStripMenuItem75
        '
        Me.ToolStripMenuItem75.Image = My.Resources.Resources.border_style_dash_dot
        Me.ToolStripMenuItem75.Name = "ToolStripMenuItem75"
        Me.ToolStripMenuItem75.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem75.Text = "Dash Dot"
        '
        'ToolStripMenuItem76
        '
        Me.ToolStripMenuItem76.Image = My.Resources.Resources.border_style_dash_dot_dot
        Me.ToolStripMenuItem76.Name = "ToolStripMenuItem76"
        Me.ToolStripMenuItem76.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem76.Text = "Dash Dot Dot"
        '
        'ToolStripMenuItem77
        '
        Me.ToolStripMenuItem77.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem78, Me.ToolStripMenuItem79, Me.ToolStripMenuItem80, Me.ToolStripMenuItem81, Me.ToolStripMenuItem82, Me.ToolStripMenuItem83, Me.ToolStripMenuItem84, Me.ToolStripMenuItem85, Me.ToolStripMenuItem86, Me.ToolStripSeparator17, Me.ToolStripMenuItem87})
        Me.ToolStripMenuItem77.Image = My.Resources.Resources.border_thicknesses
        Me.ToolStripMenuItem77.Name = "ToolStripMenuItem77"
        Me.ToolStripMenuItem77.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem77.Text = "Left Border Thickness"
        '
        'ToolStripMenuItem78
        '
        Me.ToolStripMenuItem78.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem78.Name = "ToolStripMenuItem78"
        Me.ToolStripMenuItem78.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem78.Text = "0.25 pt"
        Me.ToolStripMenuItem78.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem79
        '
        Me.ToolStripMenuItem79.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem79.Name = "ToolStripMenuItem79"
        Me.ToolStripMenuItem79.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem79.Text = "  0.5 pt"
        Me.ToolStripMenuItem79.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem80
        '
        Me.ToolStripMenuItem80.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem80.Name = "ToolStripMenuItem80"
        Me.ToolStripMenuItem80.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem80.Text = "0.75 pt"
        Me.ToolStripMenuItem80.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem81
        '
        Me.ToolStripMenuItem81.Image = My.Resources.Resources.border_line_one_point
        Me.ToolStripMenuItem81.Name = "ToolStripMenuItem81"
        Me.ToolStripMenuItem81.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem81.Text = "     1 pt"
        Me.ToolStripMenuItem81.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem82
        '
        Me.ToolStripMenuItem82.Image = My.Resources.Resources.border_line_one_and_half_point
        Me.ToolStripMenuItem82.Name = "ToolStripMenuItem82"
        Me.ToolStripMenuItem82.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem82.Text = "  1.5 pt"
        Me.ToolStripMenuItem82.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem83
        '
        Me.ToolStripMenuItem83.Image = My.Resources.Resources.border_line_two_point
        Me.ToolStripMenuItem83.Name = "ToolStripMenuItem83"
        Me.ToolStripMenuItem83.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem83.Text = "2.25 pt"
        Me.ToolStripMenuItem83.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem84
        '
        Me.ToolStripMenuItem84.Image = My.Resources.Resources.border_line_three_point
        Me.ToolStripMenuItem84.Name = "ToolStripMenuItem84"
        Me.ToolStripMenuItem84.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem84.Text = "     3 pt"
        Me.ToolStripMenuItem84.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem85
        '
        Me.ToolStripMenuItem85.Image = My.Resources.Resources.border_line_four_and_half_point
        Me.ToolStripMenuItem85.Name = "ToolStripMenuItem85"
        Me.ToolStripMenuItem85.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem85.Text = "  4.5 pt"
        Me.ToolStripMenuItem85.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem86
        '
        Me.ToolStripMenuItem86.Image = My.Resources.Resources.border_line_six_point
        Me.ToolStripMenuItem86.Name = "ToolStripMenuItem86"
        Me.ToolStripMenuItem86.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem86.Text = "     6 pt"
        Me.ToolStripMenuItem86.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(122, 6)
        '
        'ToolStripMenuItem87
        '
        Me.ToolStripMenuItem87.Name = "ToolStripMenuItem87"
        Me.ToolStripMenuItem87.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem87.Text = "Custom..."
        '
        'ToolStripMenuItem88
        '
        Me.ToolStripMenuItem88.Image = My.Resources.Resources.color_wheel
        Me.ToolStripMenuItem88.Name = "ToolStripMenuItem88"
        Me.ToolStripMenuItem88.Size = New System.Drawing.Size(186, 22)
        Me.ToolStripMenuItem88.Text = "Left Border Colour..."
        '
        'ToolStripMenuItem89
        '
        Me.ToolStripMenuItem89.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem90, Me.ToolStripMenuItem97, Me.ToolStripMenuItem108})
        Me.ToolStripMenuItem89.Image = CType(resources.GetObject("ToolStripMenuItem89.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem89.Name = "ToolStripMenuItem89"
        Me.ToolStripMenuItem89.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem89.Text = "Top Border"
        '
        'ToolStripMenuItem90
        '
        Me.ToolStripMenuItem90.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem91, Me.ToolStripMenuItem92, Me.ToolStripMenuItem93, Me.ToolStripMenuItem94, Me.ToolStripMenuItem95, Me.ToolStripMenuItem96})
        Me.ToolStripMenuItem90.Image = My.Resources.Resources.border_styles
        Me.ToolStripMenuItem90.Name = "ToolStripMenuItem90"
        Me.ToolStripMenuItem90.Size = New System.Drawing.Size(185, 22)
        Me.ToolStripMenuItem90.Text = "Top Border Style"
        '
        'ToolStripMenuItem91
        '
        Me.ToolStripMenuItem91.Image = My.Resources.Resources.border_none
        Me.ToolStripMenuItem91.Name = "ToolStripMenuItem91"
        Me.ToolStripMenuItem91.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem91.Text = "None"
        '
        'ToolStripMenuItem92
        '
        Me.ToolStripMenuItem92.Image = My.Resources.Resources.border_style_solid
        Me.ToolStripMenuItem92.Name = "ToolStripMenuItem92"
        Me.ToolStripMenuItem92.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem92.Text = "Solid"
        '
        'ToolStripMenuItem93
        '
        Me.ToolStripMenuItem93.Image = My.Resources.Resources.border_style_dot
        Me.ToolStripMenuItem93.Name = "ToolStripMenuItem93"
        Me.ToolStripMenuItem93.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem93.Text = "Dot"
        '
        'ToolStripMenuItem94
        '
        Me.ToolStripMenuItem94.Image = My.Resources.Resources.border_style_dash
        Me.ToolStripMenuItem94.Name = "ToolStripMenuItem94"
        Me.ToolStripMenuItem94.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem94.Text = "Dash"
        '
        'ToolStripMenuItem95
        '
        Me.ToolStripMenuItem95.Image = My.Resources.Resources.border_style_dash_dot
        Me.ToolStripMenuItem95.Name = "ToolStripMenuItem95"
        Me.ToolStripMenuItem95.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem95.Text = "Dash Dot"
        '
        'ToolStripMenuItem96
        '
        Me.ToolStripMenuItem96.Image = My.Resources.Resources.border_style_dash_dot_dot
        Me.ToolStripMenuItem96.Name = "ToolStripMenuItem96"
        Me.ToolStripMenuItem96.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem96.Text = "Dash Dot Dot"
        '
        'ToolStripMenuItem97
        '
        Me.ToolStripMenuItem97.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem98, Me.ToolStripMenuItem99, Me.ToolStripMenuItem100, Me.ToolStripMenuItem101, Me.ToolStripMenuItem102, Me.ToolStripMenuItem103, Me.ToolStripMenuItem104, Me.ToolStripMenuItem105, Me.ToolStripMenuItem106, Me.ToolStripSeparator18, Me.ToolStripMenuItem107})
        Me.ToolStripMenuItem97.Image = My.Resources.Resources.border_thicknesses
        Me.ToolStripMenuItem97.Name = "ToolStripMenuItem97"
        Me.ToolStripMenuItem97.Size = New System.Drawing.Size(185, 22)
        Me.ToolStripMenuItem97.Text = "Top Border Thickness"
        '
        'ToolStripMenuItem98
        '
        Me.ToolStripMenuItem98.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem98.Name = "ToolStripMenuItem98"
        Me.ToolStripMenuItem98.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem98.Text = "0.25 pt"
        Me.ToolStripMenuItem98.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem99
        '
        Me.ToolStripMenuItem99.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem99.Name = "ToolStripMenuItem99"
        Me.ToolStripMenuItem99.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem99.Text = "  0.5 pt"
        Me.ToolStripMenuItem99.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem100
        '
        Me.ToolStripMenuItem100.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem100.Name = "ToolStripMenuItem100"
        Me.ToolStripMenuItem100.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem100.Text = "0.75 pt"
        Me.ToolStripMenuItem100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem101
        '
        Me.ToolStripMenuItem101.Image = My.Resources.Resources.border_line_one_point
        Me.ToolStripMenuItem101.Name = "ToolStripMenuItem101"
        Me.ToolStripMenuItem101.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem101.Text = "     1 pt"
        Me.ToolStripMenuItem101.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem102
        '
        Me.ToolStripMenuItem102.Image = My.Resources.Resources.border_line_one_and_half_point
        Me.ToolStripMenuItem102.Name = "ToolStripMenuItem102"
        Me.ToolStripMenuItem102.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem102.Text = "  1.5 pt"
        Me.ToolStripMenuItem102.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem103
        '
        Me.ToolStripMenuItem103.Image = My.Resources.Resources.border_line_two_point
        Me.ToolStripMenuItem103.Name = "ToolStripMenuItem103"
        Me.ToolStripMenuItem103.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem103.Text = "2.25 pt"
        Me.ToolStripMenuItem103.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem104
        '
        Me.ToolStripMenuItem104.Image = My.Resources.Resources.border_line_three_point
        Me.ToolStripMenuItem104.Name = "ToolStripMenuItem104"
        Me.ToolStripMenuItem104.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem104.Text = "     3 pt"
        Me.ToolStripMenuItem104.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem105
        '
        Me.ToolStripMenuItem105.Image = My.Resources.Resources.border_line_four_and_half_point
        Me.ToolStripMenuItem105.Name = "ToolStripMenuItem105"
        Me.ToolStripMenuItem105.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem105.Text = "  4.5 pt"
        Me.ToolStripMenuItem105.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem106
        '
        Me.ToolStripMenuItem106.Image = My.Resources.Resources.border_line_six_point
        Me.ToolStripMenuItem106.Name = "ToolStripMenuItem106"
        Me.ToolStripMenuItem106.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem106.Text = "     6 pt"
        Me.ToolStripMenuItem106.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(122, 6)
        '
        'ToolStripMenuItem107
        '
        Me.ToolStripMenuItem107.Name = "ToolStripMenuItem107"
        Me.ToolStripMenuItem107.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem107.Text = "Custom..."
        '
        'ToolStripMenuItem108
        '
        Me.ToolStripMenuItem108.Image = My.Resources.Resources.color_wheel
        Me.ToolStripMenuItem108.Name = "ToolStripMenuItem108"
        Me.ToolStripMenuItem108.Size = New System.Drawing.Size(185, 22)
        Me.ToolStripMenuItem108.Text = "Top Border Colour..."
        '
        'ToolStripMenuItem109
        '
        Me.ToolStripMenuItem109.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem110, Me.ToolStripMenuItem117, Me.ToolStripMenuItem128})
        Me.ToolStripMenuItem109.Image = CType(resources.GetObject("ToolStripMenuItem109.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem109.Name = "ToolStripMenuItem109"
        Me.ToolStripMenuItem109.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem109.Text = "Right Border"
        '
        'ToolStripMenuItem110
        '
        Me.ToolStripMenuItem110.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem111, Me.ToolStripMenuItem112, Me.ToolStripMenuItem113, Me.ToolStripMenuItem114, Me.ToolStripMenuItem115, Me.ToolStripMenuItem116})
        Me.ToolStripMenuItem110.Image = My.Resources.Resources.border_styles
        Me.ToolStripMenuItem110.Name = "ToolStripMenuItem110"
        Me.ToolStripMenuItem110.Size = New System.Drawing.Size(194, 22)
        Me.ToolStripMenuItem110.Text = "Right Border Style"
        '
        'ToolStripMenuItem111
        '
        Me.ToolStripMenuItem111.Image = My.Resources.Resources.border_none
        Me.ToolStripMenuItem111.Name = "ToolStripMenuItem111"
        Me.ToolStripMenuItem111.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem111.Text = "None"
        '
        'ToolStripMenuItem112
        '
        Me.ToolStripMenuItem112.Image = My.Resources.Resources.border_style_solid
        Me.ToolStripMenuItem112.Name = "ToolStripMenuItem112"
        Me.ToolStripMenuItem112.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem112.Text = "Solid"
        '
        'ToolStripMenuItem113
        '
        Me.ToolStripMenuItem113.Image = My.Resources.Resources.border_style_dot
        Me.ToolStripMenuItem113.Name = "ToolStripMenuItem113"
        Me.ToolStripMenuItem113.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem113.Text = "Dot"
        '
        'ToolStripMenuItem114
        '
        Me.ToolStripMenuItem114.Image = My.Resources.Resources.border_style_dash
        Me.ToolStripMenuItem114.Name = "ToolStripMenuItem114"
        Me.ToolStripMenuItem114.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem114.Text = "Dash"
        '
        'ToolStripMenuItem115
        '
        Me.ToolStripMenuItem115.Image = My.Resources.Resources.border_style_dash_dot
        Me.ToolStripMenuItem115.Name = "ToolStripMenuItem115"
        Me.ToolStripMenuItem115.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem115.Text = "Dash Dot"
        '
        'ToolStripMenuItem116
        '
        Me.ToolStripMenuItem116.Image = My.Resources.Resources.border_style_dash_dot_dot
        Me.ToolStripMenuItem116.Name = "ToolStripMenuItem116"
        Me.ToolStripMenuItem116.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem116.Text = "Dash Dot Dot"
        '
        'ToolStripMenuItem117
        '
        Me.ToolStripMenuItem117.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem118, Me.ToolStripMenuItem119, Me.ToolStripMenuItem120, Me.ToolStripMenuItem121, Me.ToolStripMenuItem122, Me.ToolStripMenuItem123, Me.ToolStripMenuItem124, Me.ToolStripMenuItem125, Me.ToolStripMenuItem126, Me.ToolStripSeparator19, Me.ToolStripMenuItem127})
        Me.ToolStripMenuItem117.Image = My.Resources.Resources.border_thicknesses
        Me.ToolStripMenuItem117.Name = "ToolStripMenuItem117"
        Me.ToolStripMenuItem117.Size = New System.Drawing.Size(194, 22)
        Me.ToolStripMenuItem117.Text = "Right Border Thickness"
        '
        'ToolStripMenuItem118
        '
        Me.ToolStripMenuItem118.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem118.Name = "ToolStripMenuItem118"
        Me.ToolStripMenuItem118.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem118.Text = "0.25 pt"
        Me.ToolStripMenuItem118.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem119
        '
        Me.ToolStripMenuItem119.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem119.Name = "ToolStripMenuItem119"
        Me.ToolStripMenuItem119.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem119.Text = "  0.5 pt"
        Me.ToolStripMenuItem119.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem120
        '
        Me.ToolStripMenuItem120.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem120.Name = "ToolStripMenuItem120"
        Me.ToolStripMenuItem120.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem120.Text = "0.75 pt"
        Me.ToolStripMenuItem120.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem121
        '
        Me.ToolStripMenuItem121.Image = My.Resources.Resources.border_line_one_point
        Me.ToolStripMenuItem121.Name = "ToolStripMenuItem121"
        Me.ToolStripMenuItem121.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem121.Text = "     1 pt"
        Me.ToolStripMenuItem121.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem122
        '
        Me.ToolStripMenuItem122.Image = My.Resources.Resources.border_line_one_and_half_point
        Me.ToolStripMenuItem122.Name = "ToolStripMenuItem122"
        Me.ToolStripMenuItem122.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem122.Text = "  1.5 pt"
        Me.ToolStripMenuItem122.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem123
        '
        Me.ToolStripMenuItem123.Image = My.Resources.Resources.border_line_two_point
        Me.ToolStripMenuItem123.Name = "ToolStripMenuItem123"
        Me.ToolStripMenuItem123.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem123.Text = "2.25 pt"
        Me.ToolStripMenuItem123.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem124
        '
        Me.ToolStripMenuItem124.Image = My.Resources.Resources.border_line_three_point
        Me.ToolStripMenuItem124.Name = "ToolStripMenuItem124"
        Me.ToolStripMenuItem124.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem124.Text = "     3 pt"
        Me.ToolStripMenuItem124.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem125
        '
        Me.ToolStripMenuItem125.Image = My.Resources.Resources.border_line_four_and_half_point
        Me.ToolStripMenuItem125.Name = "ToolStripMenuItem125"
        Me.ToolStripMenuItem125.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem125.Text = "  4.5 pt"
        Me.ToolStripMenuItem125.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem126
        '
        Me.ToolStripMenuItem126.Image = My.Resources.Resources.border_line_six_point
        Me.ToolStripMenuItem126.Name = "ToolStripMenuItem126"
        Me.ToolStripMenuItem126.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem126.Text = "     6 pt"
        Me.ToolStripMenuItem126.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(122, 6)
        '
        'ToolStripMenuItem127
        '
        Me.ToolStripMenuItem127.Name = "ToolStripMenuItem127"
        Me.ToolStripMenuItem127.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem127.Text = "Custom..."
        '
        'ToolStripMenuItem128
        '
        Me.ToolStripMenuItem128.Image = My.Resources.Resources.color_wheel
        Me.ToolStripMenuItem128.Name = "ToolStripMenuItem128"
        Me.ToolStripMenuItem128.Size = New System.Drawing.Size(194, 22)
        Me.ToolStripMenuItem128.Text = "Right Border Colour..."
        '
        'ToolStripMenuItem129
        '
        Me.ToolStripMenuItem129.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem130, Me.ToolStripMenuItem137, Me.ToolStripMenuItem148})
        Me.ToolStripMenuItem129.Image = CType(resources.GetObject("ToolStripMenuItem129.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem129.Name = "ToolStripMenuItem129"
        Me.ToolStripMenuItem129.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem129.Text = "Bottom Border"
        '
        'ToolStripMenuItem130
        '
        Me.ToolStripMenuItem130.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem131, Me.ToolStripMenuItem132, Me.ToolStripMenuItem133, Me.ToolStripMenuItem134, Me.ToolStripMenuItem135, Me.ToolStripMenuItem136})
        Me.ToolStripMenuItem130.Image = My.Resources.Resources.border_styles
        Me.ToolStripMenuItem130.Name = "ToolStripMenuItem130"
        Me.ToolStripMenuItem130.Size = New System.Drawing.Size(206, 22)
        Me.ToolStripMenuItem130.Text = "Bottom Border Style"
        '
        'ToolStripMenuItem131
        '
        Me.ToolStripMenuItem131.Image = My.Resources.Resources.border_none
        Me.ToolStripMenuItem131.Name = "ToolStripMenuItem131"
        Me.ToolStripMenuItem131.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem131.Text = "None"
        '
        'ToolStripMenuItem132
        '
        Me.ToolStripMenuItem132.Image = My.Resources.Resources.border_style_solid
        Me.ToolStripMenuItem132.Name = "ToolStripMenuItem132"
        Me.ToolStripMenuItem132.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem132.Text = "Solid"
        '
        'ToolStripMenuItem133
        '
        Me.ToolStripMenuItem133.Image = My.Resources.Resources.border_style_dot
        Me.ToolStripMenuItem133.Name = "ToolStripMenuItem133"
        Me.ToolStripMenuItem133.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem133.Text = "Dot"
        '
        'ToolStripMenuItem134
        '
        Me.ToolStripMenuItem134.Image = My.Resources.Resources.border_style_dash
        Me.ToolStripMenuItem134.Name = "ToolStripMenuItem134"
        Me.ToolStripMenuItem134.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem134.Text = "Dash"
        '
        'ToolStripMenuItem135
        '
        Me.ToolStripMenuItem135.Image = My.Resources.Resources.border_style_dash_dot
        Me.ToolStripMenuItem135.Name = "ToolStripMenuItem135"
        Me.ToolStripMenuItem135.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem135.Text = "Dash Dot"
        '
        'ToolStripMenuItem136
        '
        Me.ToolStripMenuItem136.Image = My.Resources.Resources.border_style_dash_dot_dot
        Me.ToolStripMenuItem136.Name = "ToolStripMenuItem136"
        Me.ToolStripMenuItem136.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem136.Text = "Dash Dot Dot"
        '
        'ToolStripMenuItem137
        '
        Me.ToolStripMenuItem137.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem138, Me.ToolStripMenuItem139, Me.ToolStripMenuItem140, Me.ToolStripMenuItem141, Me.ToolStripMenuItem142, Me.ToolStripMenuItem143, Me.ToolStripMenuItem144, Me.ToolStripMenuItem145, Me.ToolStripMenuItem146, Me.ToolStripSeparator20, Me.ToolStripMenuItem147})
        Me.ToolStripMenuItem137.Image = My.Resources.Resources.border_thicknesses
        Me.ToolStripMenuItem137.Name = "ToolStripMenuItem137"
        Me.ToolStripMenuItem137.Size = New System.Drawing.Size(206, 22)
        Me.ToolStripMenuItem137.Text = "Bottom Border Thickness"
        '
        'ToolStripMenuItem138
        '
        Me.ToolStripMenuItem138.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem138.Name = "ToolStripMenuItem138"
        Me.ToolStripMenuItem138.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem138.Text = "0.25 pt"
        Me.ToolStripMenuItem138.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem139
        '
        Me.ToolStripMenuItem139.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem139.Name = "ToolStripMenuItem139"
        Me.ToolStripMenuItem139.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem139.Text = "  0.5 pt"
        Me.ToolStripMenuItem139.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem140
        '
        Me.ToolStripMenuItem140.Image = My.Resources.Resources.border_line_half_point
        Me.ToolStripMenuItem140.Name = "ToolStripMenuItem140"
        Me.ToolStripMenuItem140.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem140.Text = "0.75 pt"
        Me.ToolStripMenuItem140.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem141
        '
        Me.ToolStripMenuItem141.Image = My.Resources.Resources.border_line_one_point
        Me.ToolStripMenuItem141.Name = "ToolStripMenuItem141"
        Me.ToolStripMenuItem141.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem141.Text = "     1 pt"
        Me.ToolStripMenuItem141.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem142
        '
        Me.ToolStripMenuItem142.Image = My.Resources.Resources.border_line_one_and_half_point
        Me.ToolStripMenuItem142.Name = "ToolStripMenuItem142"
        Me.ToolStripMenuItem142.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem142.Text = "  1.5 pt"
        Me.ToolStripMenuItem142.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem143
        '
        Me.ToolStripMenuItem143.Image = My.Resources.Resources.border_line_two_point
        Me.ToolStripMenuItem143.Name = "ToolStripMenuItem143"
        Me.ToolStripMenuItem143.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem143.Text = "2.25 pt"
        Me.ToolStripMenuItem143.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem144
        '
        Me.ToolStripMenuItem144.Image = My.Resources.Resources.border_line_three_point
        Me.ToolStripMenuItem144.Name = "ToolStripMenuItem144"
        Me.ToolStripMenuItem144.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem144.Text = "     3 pt"
        Me.ToolStripMenuItem144.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem145
        '
        Me.ToolStripMenuItem145.Image = My.Resources.Resources.border_line_four_and_half_point
        Me.ToolStripMenuItem145.Name = "ToolStripMenuItem145"
        Me.ToolStripMenuItem145.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem145.Text = "  4.5 pt"
        Me.ToolStripMenuItem145.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripMenuItem146
        '
        Me.ToolStripMenuItem146.Image = My.Resources.Resources.border_line_six_point
        Me.ToolStripMenuItem146.Name = "ToolStripMenuItem146"
        Me.ToolStripMenuItem146.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem146.Text = "     6 pt"
        Me.ToolStripMenuItem146.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(122, 6)
        '
        'ToolStripMenuItem147
        '
        Me.ToolStripMenuItem147.Name = "ToolStripMenuItem147"
        Me.ToolStripMenuItem147.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem147.Text = "Custom..."
        '
        'ToolStripMenuItem148
        '
        Me.ToolStripMenuItem148.Image = My.Resources.Resources.color_wheel
        Me.ToolStripMenuItem148.Name = "ToolStripMenuItem148"
        Me.ToolStripMenuItem148.Size = New System.Drawing.Size(206, 22)
        Me.ToolStripMenuItem148.Text = "Bottom Border Colour..."
        '
        'tsbBorderRadius
        '
        Me.tsbBorderRadius.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBorderRadius.Enabled = False
        Me.tsbBorderRadius.Image = CType(resources.GetObject("tsbBorderRadius.Image"), System.Drawing.Image)
        Me.tsbBorderRadius.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBorderRadius.Name = "tsbBorderRadius"
        Me.tsbBorderRadius.Size = New System.Drawing.Size(23, 22)
        Me.tsbBorderRadius.Text = "ToolStripButton1"
        Me.tsbBorderRadius.ToolTipText = "Corner Radius..."
        '
        'tsPrint
        '
        Me.tsPrint.Dock = System.Windows.Forms.DockStyle.None
        Me.tsPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDefaultPrinter, Me.ddlPrinter, Me.ToolStripSeparator6})
        Me.tsPrint.Location = New System.Drawing.Point(367, 25)
        Me.tsPrint.Name = "tsPrint"
        Me.tsPrint.Size = New System.Drawing.Size(224, 25)
        Me.tsPrint.TabIndex = 8
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tsMergeFields
        '
        Me.tsMergeFields.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMergeFields.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbIsBarcode, Me.lblIsBarcode, Me.txtFormatString, Me.tbFormatPicker, Me.ToolStripSeparator7, Me.tsbCanGrow, Me.ToolStripSeparator10, Me.tsbHideFormula, Me.tsbValueFormula})
        Me.tsMergeFields.Location = New System.Drawing.Point(3, 25)
        Me.tsMergeFields.Name = "tsMergeFields"
        Me.tsMergeFields.Size = New System.Drawing.Size(364, 25)
        Me.tsMergeFields.TabIndex = 7
        '
        'tbFormatPicker
        '
        Me.tbFormatPicker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFormatPicker.Enabled = False
        Me.tbFormatPicker.Image = CType(resources.GetObject("tbFormatPicker.Image"), System.Drawing.Image)
        Me.tbFormatPicker.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFormatPicker.Name = "tbFormatPicker"
        Me.tbFormatPicker.Size = New System.Drawing.Size(23, 22)
        Me.tbFormatPicker.Text = "Pick field format..."
        Me.tbFormatPicker.ToolTipText = "Pick field format..."
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCanGrow
        '
        Me.tsbCanGrow.CheckOnClick = True
        Me.tsbCanGrow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCanGrow.Enabled = False
        Me.tsbCanGrow.Image = CType(resources.GetObject("tsbCanGrow.Image"), System.Drawing.Image)
        Me.tsbCanGrow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCanGrow.Name = "tsbCanGrow"
        Me.tsbCanGrow.Size = New System.Drawing.Size(23, 22)
        Me.tsbCanGrow.Text = "Allow text box to grow vertically to fit its contents..."
        Me.tsbCanGrow.ToolTipText = "Allow text box to grow vertically to fit its contents..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'tsbHideFormula
        '
        Me.tsbHideFormula.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHideFormula.Enabled = False
        Me.tsbHideFormula.Image = My.Resources.Resources.code_javascript_black_view
        Me.tsbHideFormula.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHideFormula.Name = "tsbHideFormula"
        Me.tsbHideFormula.Size = New System.Drawing.Size(23, 22)
        Me.tsbHideFormula.Text = "Formula to determine whether field is shown or hidden..."
        '
        'tsbValueFormula
        '
        Me.tsbValueFormula.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbValueFormula.Enabled = False
        Me.tsbValueFormula.Image = My.Resources.Resources.code_javascript_black_sum
        Me.tsbValueFormula.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbValueFormula.Name = "tsbValueFormula"
        Me.tsbValueFormula.Size = New System.Drawing.Size(23, 22)
        Me.tsbValueFormula.Text = "Formula to determine the value displayed in te field..."
        Me.tsbValueFormula.ToolTipText = "Formula to determine the value displayed in the field..."
        '
        'tvReportBrowser
        '
        Me.tvReportBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvReportBrowser.HideSelection = False
        Me.tvReportBrowser.ImageIndex = 0
        Me.tvReportBrowser.ImageList = Me.ilReportBrowser
        Me.tvReportBrowser.LabelEdit = True
        Me.tvReportBrowser.Location = New System.Drawing.Point(0, 25)
        Me.tvReportBrowser.Name = "tvReportBrowser"
        TreeNode2.ImageIndex = 0
        TreeNode2.Name = "Customers"
        TreeNode2.SelectedImageIndex = 0
        TreeNode2.Text = "Customers"
        TreeNode3.ImageIndex = 1
        TreeNode3.Name = "Orders"
        TreeNode3.SelectedImageIndex = 1
        TreeNode3.Text = "Orders & Quotes"
        TreeNode4.ImageIndex = 2
        TreeNode4.Name = "Products"
        TreeNode4.SelectedImageIndex = 2
        TreeNode4.Text = "Products"
        TreeNode5.ImageIndex = 3
        TreeNode5.Name = "Purchases"
        TreeNode5.SelectedImageIndex = 3
        TreeNode5.Text = "Purchases"
        Me.tvReportBrowser.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode2, TreeNode3, TreeNode4, TreeNode5})
        Me.tvReportBrowser.SelectedImageIndex = 0
        Me.tvReportBrowser.Size = New System.Drawing.Size(173, 568)
        Me.tvReportBrowser.TabIndex = 13
        '
        'ilReportBrowser
        '
        Me.ilReportBrowser.ImageStream = CType(resources.GetObject("ilReportBrowser.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilReportBrowser.TransparentColor = System.Drawing.Color.Transparent
        Me.ilReportBrowser.Images.SetKeyName(0, "users4.png")
        Me.ilReportBrowser.Images.SetKeyName(1, "package.png")
        Me.ilReportBrowser.Images.SetKeyName(2, "cubes.png")
        Me.ilReportBrowser.Images.SetKeyName(3, "scroll.png")
        Me.ilReportBrowser.Images.SetKeyName(4, "soccer_ball.png")
        Me.ilReportBrowser.Images.SetKeyName(5, "barcode.png")
        Me.ilReportBrowser.Images.SetKeyName(6, "form_blue.png")
        '
        'pnReportBrowserContainer
        '
        Me.pnReportBrowserContainer.Controls.Add(Me.tvReportBrowser)
        Me.pnReportBrowserContainer.Controls.Add(Me.ToolStrip1)
        Me.pnReportBrowserContainer.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnReportBrowserContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnReportBrowserContainer.Name = "pnReportBrowserContainer"
        Me.pnReportBrowserContainer.Size = New System.Drawing.Size(173, 593)
        Me.pnReportBrowserContainer.TabIndex = 15
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbBrowserNewReport, Me.tbBrowserDeleteReport, Me.tbBrowserRenameReport, Me.tbBrowserCopyReport, Me.ToolStripSeparator9, Me.tsbImportReport, Me.tsbExportReport})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(173, 25)
        Me.ToolStrip1.TabIndex = 14
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tbBrowserNewReport
        '
        Me.tbBrowserNewReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrowserNewReport.Image = CType(resources.GetObject("tbBrowserNewReport.Image"), System.Drawing.Image)
        Me.tbBrowserNewReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrowserNewReport.Name = "tbBrowserNewReport"
        Me.tbBrowserNewReport.Size = New System.Drawing.Size(23, 22)
        Me.tbBrowserNewReport.Text = "Add new"
        '
        'tbBrowserDeleteReport
        '
        Me.tbBrowserDeleteReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrowserDeleteReport.Enabled = False
        Me.tbBrowserDeleteReport.Image = CType(resources.GetObject("tbBrowserDeleteReport.Image"), System.Drawing.Image)
        Me.tbBrowserDeleteReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrowserDeleteReport.Name = "tbBrowserDeleteReport"
        Me.tbBrowserDeleteReport.Size = New System.Drawing.Size(23, 22)
        Me.tbBrowserDeleteReport.Text = "Delete"
        '
        'tbBrowserRenameReport
        '
        Me.tbBrowserRenameReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrowserRenameReport.Enabled = False
        Me.tbBrowserRenameReport.Image = CType(resources.GetObject("tbBrowserRenameReport.Image"), System.Drawing.Image)
        Me.tbBrowserRenameReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrowserRenameReport.Name = "tbBrowserRenameReport"
        Me.tbBrowserRenameReport.Size = New System.Drawing.Size(23, 22)
        Me.tbBrowserRenameReport.Text = "Rename"
        '
        'tbBrowserCopyReport
        '
        Me.tbBrowserCopyReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrowserCopyReport.Enabled = False
        Me.tbBrowserCopyReport.Image = CType(resources.GetObject("tbBrowserCopyReport.Image"), System.Drawing.Image)
        Me.tbBrowserCopyReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrowserCopyReport.Name = "tbBrowserCopyReport"
        Me.tbBrowserCopyReport.Size = New System.Drawing.Size(23, 22)
        Me.tbBrowserCopyReport.Text = "Create Copy"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'tsbImportReport
        '
        Me.tsbImportReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbImportReport.Image = CType(resources.GetObject("tsbImportReport.Image"), System.Drawing.Image)
        Me.tsbImportReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbImportReport.Name = "tsbImportReport"
        Me.tsbImportReport.Size = New System.Drawing.Size(23, 22)
        Me.tsbImportReport.Text = "ToolStripButton1"
        Me.tsbImportReport.ToolTipText = "Import document from file..."
        '
        'tsbExportReport
        '
        Me.tsbExportReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExportReport.Enabled = False
        Me.tsbExportReport.Image = CType(resources.GetObject("tsbExportReport.Image"), System.Drawing.Image)
        Me.tsbExportReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExportReport.Name = "tsbExportReport"
        Me.tsbExportReport.Size = New System.Drawing.Size(23, 22)
        Me.tsbExportReport.Text = "ToolStripButton2"
        Me.tsbExportReport.ToolTipText = "Export selected document to file..."
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(173, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 593)
        Me.Splitter2.TabIndex = 16
        Me.Splitter2.TabStop = False
        '
        'cmsSections
        '
        Me.cmsSections.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveUpToolStripMenuItem, Me.MoveDownToolStripMenuItem, Me.ToolStripMenuItem2, Me.VisibleToolStripMenuItem})
        Me.cmsSections.Name = "cmsSections"
        Me.cmsSections.Size = New System.Drawing.Size(139, 76)
        '
        'MoveUpToolStripMenuItem
        '
        Me.MoveUpToolStripMenuItem.Name = "MoveUpToolStripMenuItem"
        Me.MoveUpToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.MoveUpToolStripMenuItem.Text = "&Move Up"
        '
        'MoveDownToolStripMenuItem
        '
        Me.MoveDownToolStripMenuItem.Name = "MoveDownToolStripMenuItem"
        Me.MoveDownToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.MoveDownToolStripMenuItem.Text = "Move &Down"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(135, 6)
        '
        'VisibleToolStripMenuItem
        '
        Me.VisibleToolStripMenuItem.CheckOnClick = True
        Me.VisibleToolStripMenuItem.Name = "VisibleToolStripMenuItem"
        Me.VisibleToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.VisibleToolStripMenuItem.Text = "&Visible"
        '
        'ofdImportReport
        '
        Me.ofdImportReport.DefaultExt = "rep"
        Me.ofdImportReport.Filter = "REP Files|*.rep"
        '
        'sfdExportReport
        '
        Me.sfdExportReport.DefaultExt = "rep"
        Me.sfdExportReport.Filter = "REP Files|*.rep"
        '
        'frmPelviriaReportDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(975, 593)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.pnReportBrowserContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(393, 232)
        Me.Name = "frmPelviriaReportDesigner"
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Paperwork Designer"
        Me.cmsControls.ResumeLayout(False)
        Me.pnExplorer.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpFieldExplorer.ResumeLayout(False)
        Me.tpReportExplorer.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnVerticalExplorer.ResumeLayout(False)
        Me.pnExplorerContainer.ResumeLayout(False)
        Me.pnMainContainer.ResumeLayout(False)
        Me.pnFooter.ResumeLayout(False)
        Me.pnFooter.PerformLayout()
        CType(Me.tbZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tsFile.ResumeLayout(False)
        Me.tsFile.PerformLayout()
        Me.tsText.ResumeLayout(False)
        Me.tsText.PerformLayout()
        Me.tsPrint.ResumeLayout(False)
        Me.tsPrint.PerformLayout()
        Me.tsMergeFields.ResumeLayout(False)
        Me.tsMergeFields.PerformLayout()
        Me.pnReportBrowserContainer.ResumeLayout(False)
        Me.pnReportBrowserContainer.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.cmsSections.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
