Partial Class frmMain
    Inherits Classes.DpiAwareForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.sbpVersion = New System.Windows.Forms.StatusBarPanel()
        Me.sbpDate = New System.Windows.Forms.StatusBarPanel()
        Me.sbpUsername = New System.Windows.Forms.StatusBarPanel()
        Me.pnSideBar = New System.Windows.Forms.Panel()
        Me.lvActiveJobs = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilActiveJobsList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsbMinimise = New System.Windows.Forms.ToolStripButton()
        Me.tsbRestore = New System.Windows.Forms.ToolStripButton()
        Me.tsbLogin = New System.Windows.Forms.ToolStripButton()
        Me.tsbLogout = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRefreshJobsList = New System.Windows.Forms.ToolStripButton()
        Me.btnKB = New AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton()
        Me.btnAccounts = New AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton()
        Me.btnCustomers = New AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton()
        Me.btnOrders = New AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton()
        Me.btnPOS = New AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton()
        Me.btnStock = New AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton()
        Me.btnPurchases = New AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton()
        Me.btnSuppliers = New AquilaControls.Utilities.UserInterface.Controls.Buttons.AquilaButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Timers.Timer()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportCustomersToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportProductsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportProductsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportCustomersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportPurchasesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportSalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAllTransactionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.RenvaTraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewCustomersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewStockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewProductToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RepublishAllProductsToWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PriceCheckerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetBarcodeScannerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportStockLevelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ManufacturersToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductLocationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommodityCodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator()
        Me.PelviriaECommerceManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuppliersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewSuppliersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewOrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PurchasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewPurchasesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddNewPurchaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecurityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoginToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChangeYourPasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageUsersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccountsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewCashBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransferMoneyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewAccountsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReconciliationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.BulkCustomerStatementsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BulkInvoicingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VatReturnsMenuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.VATToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VATReturnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VATAdjustmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VATSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmProductionReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmProductionReportActiveJobsList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPurchasingReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPurchasingReportProductsNeededForOrders = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPurchasingReportProductsNeededForStock = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportWhoOwesYouMoney = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportWhoYouOweMoney = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportLoyaltyPoints = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.PaymentSenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EndOfDayReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BankingReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportEndOfDayZ = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportPaymentsReceived = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportPaymentsReceivedByTill = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportPaymentsReceivedByCustomer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFinanceReportPurchases = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFinanceReportSales = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportSalesChart = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportSalesByProductCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportSalesBySupplier = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFinanceReportTradeSales = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFinanceReportProfitLoss = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFinanceReportCustomerStatements = New System.Windows.Forms.ToolStripMenuItem()
        Me.BulkInvoicingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmProductReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmProductReportStockTake = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmProductReportTotalValueOfStock = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmProductReportRetailPriceList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmProductReportTradePriceList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackupDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.TaskSchedulerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripSeparator()
        Me.LabelManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AndSosMyWifeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraceLogViewerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConnectionManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewOnlineHelpmoreUpToDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.KnowledgeBaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewKnowledgebaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReportABugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PelviriaSupportForumsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RatePelviriaProToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.EndUserLicenseAgreementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdersTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HashTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VirtualCustomerTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstallerTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MutexTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.SaveExportDialog = New System.Windows.Forms.SaveFileDialog()
        Me.bgwUpdateCheck = New System.ComponentModel.BackgroundWorker()
        Me.timPoleDisplayWelcomeDelay = New System.Windows.Forms.Timer(Me.components)
        Me.ilActiveJobsList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonImageList24 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonImageList48 = New System.Windows.Forms.ImageList(Me.components)
        Me.tsmPurchasingReportProductsNeededBySupplier = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.sbpVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpUsername, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnSideBar.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 556)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpVersion, Me.sbpDate, Me.sbpUsername})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(888, 22)
        Me.StatusBar1.TabIndex = 19
        Me.StatusBar1.Text = "StatusBar1"
        '
        'sbpVersion
        '
        Me.sbpVersion.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpVersion.Name = "sbpVersion"
        Me.sbpVersion.Text = "Version 0.0"
        Me.sbpVersion.Width = 75
        '
        'sbpDate
        '
        Me.sbpDate.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpDate.Name = "sbpDate"
        Me.sbpDate.Text = "1/1/1"
        Me.sbpDate.Width = 44
        '
        'sbpUsername
        '
        Me.sbpUsername.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpUsername.Name = "sbpUsername"
        Me.sbpUsername.Text = "Logged out"
        Me.sbpUsername.Width = 78
        '
        'pnSideBar
        '
        Me.pnSideBar.BackColor = System.Drawing.SystemColors.Window
        Me.pnSideBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnSideBar.Controls.Add(Me.lvActiveJobs)
        Me.pnSideBar.Controls.Add(Me.ToolStrip2)
        Me.pnSideBar.Controls.Add(Me.btnKB)
        Me.pnSideBar.Controls.Add(Me.btnAccounts)
        Me.pnSideBar.Controls.Add(Me.btnCustomers)
        Me.pnSideBar.Controls.Add(Me.btnOrders)
        Me.pnSideBar.Controls.Add(Me.btnPOS)
        Me.pnSideBar.Controls.Add(Me.btnStock)
        Me.pnSideBar.Controls.Add(Me.btnPurchases)
        Me.pnSideBar.Controls.Add(Me.btnSuppliers)
        Me.pnSideBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnSideBar.Location = New System.Drawing.Point(0, 24)
        Me.pnSideBar.Name = "pnSideBar"
        Me.pnSideBar.Size = New System.Drawing.Size(194, 532)
        Me.pnSideBar.TabIndex = 15
        '
        'lvActiveJobs
        '
        Me.lvActiveJobs.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvActiveJobs.BackColor = System.Drawing.Color.White
        Me.lvActiveJobs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvActiveJobs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvActiveJobs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvActiveJobs.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lvActiveJobs.HideSelection = False
        Me.lvActiveJobs.Location = New System.Drawing.Point(0, 25)
        Me.lvActiveJobs.MultiSelect = False
        Me.lvActiveJobs.Name = "lvActiveJobs"
        Me.lvActiveJobs.OwnerDraw = True
        Me.lvActiveJobs.Size = New System.Drawing.Size(190, 183)
        Me.lvActiveJobs.SmallImageList = Me.ilActiveJobsList16
        Me.lvActiveJobs.TabIndex = 30
        Me.lvActiveJobs.UseCompatibleStateImageBehavior = False
        Me.lvActiveJobs.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "My Active Jobs"
        Me.ColumnHeader1.Width = 250
        '
        'ilActiveJobsList16
        '
        Me.ilActiveJobsList16.ImageStream = CType(resources.GetObject("ilActiveJobsList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilActiveJobsList16.TransparentColor = System.Drawing.Color.Transparent
        Me.ilActiveJobsList16.Images.SetKeyName(0, "scroll.png")
        Me.ilActiveJobsList16.Images.SetKeyName(1, "package.png")
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbMinimise, Me.tsbRestore, Me.tsbLogin, Me.tsbLogout, Me.ToolStripSeparator4, Me.tsbRefreshJobsList})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(190, 25)
        Me.ToolStrip2.TabIndex = 31
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'tsbMinimise
        '
        Me.tsbMinimise.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMinimise.Image = My.Resources.Resources.nav_left_16
        Me.tsbMinimise.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMinimise.Name = "tsbMinimise"
        Me.tsbMinimise.Size = New System.Drawing.Size(23, 22)
        Me.tsbMinimise.Text = "ToolStripButton1"
        Me.tsbMinimise.ToolTipText = "Minimise the sidebar"
        '
        'tsbRestore
        '
        Me.tsbRestore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRestore.Image = My.Resources.Resources.nav_right_16
        Me.tsbRestore.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRestore.Name = "tsbRestore"
        Me.tsbRestore.Size = New System.Drawing.Size(23, 22)
        Me.tsbRestore.Text = "tsbMaximise"
        Me.tsbRestore.ToolTipText = "Restore the side bar to default size"
        Me.tsbRestore.Visible = False
        '
        'tsbLogin
        '
        Me.tsbLogin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLogin.Image = My.Resources.Resources.keys_16
        Me.tsbLogin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLogin.Name = "tsbLogin"
        Me.tsbLogin.Size = New System.Drawing.Size(23, 22)
        Me.tsbLogin.Text = "ToolStripButton1"
        Me.tsbLogin.ToolTipText = "Log in"
        '
        'tsbLogout
        '
        Me.tsbLogout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLogout.Enabled = False
        Me.tsbLogout.Image = My.Resources.Resources.lock_16
        Me.tsbLogout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLogout.Name = "tsbLogout"
        Me.tsbLogout.Size = New System.Drawing.Size(23, 22)
        Me.tsbLogout.Text = "ToolStripButton2"
        Me.tsbLogout.ToolTipText = "Log out"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbRefreshJobsList
        '
        Me.tsbRefreshJobsList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRefreshJobsList.Enabled = False
        Me.tsbRefreshJobsList.Image = My.Resources.Resources.refresh_16
        Me.tsbRefreshJobsList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRefreshJobsList.Name = "tsbRefreshJobsList"
        Me.tsbRefreshJobsList.Size = New System.Drawing.Size(23, 22)
        Me.tsbRefreshJobsList.Text = "ToolStripButton1"
        Me.tsbRefreshJobsList.ToolTipText = "Refresh the active jobs list"
        '
        'btnKB
        '
        Me.btnKB.AllowSelect = False
        Me.btnKB.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnKB.BorderColour = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnKB.BorderWidth = 2
        Me.btnKB.ButtonImage = My.Resources.Resources.question_24
        Me.btnKB.ButtonText = "Knowledge Base"
        Me.btnKB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnKB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnKB.DpiScaleFactor = 1.0!
        Me.btnKB.Enabled = False
        Me.btnKB.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnKB.ForeColor = System.Drawing.Color.White
        Me.btnKB.HoverEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnKB.HoverStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnKB.Location = New System.Drawing.Point(0, 208)
        Me.btnKB.Name = "btnKB"
        Me.btnKB.NormalEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnKB.NormalStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnKB.Selected = False
        Me.btnKB.SelectedEndColour = System.Drawing.Color.Khaki
        Me.btnKB.SelectedStartColour = System.Drawing.Color.DarkOrange
        Me.btnKB.Size = New System.Drawing.Size(190, MainButtonsHeight)
        Me.btnKB.TabIndex = 29
        Me.btnKB.TextVisible = True
        Me.ToolTip1.SetToolTip(Me.btnKB, "Knowledge Base")
        '
        'btnAccounts
        '
        Me.btnAccounts.AllowSelect = False
        Me.btnAccounts.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnAccounts.BorderColour = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnAccounts.BorderWidth = 2
        Me.btnAccounts.ButtonImage = My.Resources.Resources.cash_flow_24
        Me.btnAccounts.ButtonText = "Cashbook"
        Me.btnAccounts.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAccounts.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnAccounts.DpiScaleFactor = 1.0!
        Me.btnAccounts.Enabled = False
        Me.btnAccounts.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnAccounts.ForeColor = System.Drawing.Color.White
        Me.btnAccounts.HoverEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnAccounts.HoverStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnAccounts.Location = New System.Drawing.Point(0, 248)
        Me.btnAccounts.Name = "btnAccounts"
        Me.btnAccounts.NormalEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnAccounts.NormalStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnAccounts.Selected = False
        Me.btnAccounts.SelectedEndColour = System.Drawing.Color.Khaki
        Me.btnAccounts.SelectedStartColour = System.Drawing.Color.DarkOrange
        Me.btnAccounts.Size = New System.Drawing.Size(190, MainButtonsHeight)
        Me.btnAccounts.TabIndex = 5
        Me.btnAccounts.TextVisible = True
        '
        'btnCustomers
        '
        Me.btnCustomers.AllowSelect = False
        Me.btnCustomers.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnCustomers.BorderColour = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCustomers.BorderWidth = 2
        Me.btnCustomers.ButtonImage = My.Resources.Resources.users_24
        Me.btnCustomers.ButtonText = "Customers"
        Me.btnCustomers.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCustomers.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnCustomers.DpiScaleFactor = 1.0!
        Me.btnCustomers.Enabled = False
        Me.btnCustomers.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnCustomers.ForeColor = System.Drawing.Color.White
        Me.btnCustomers.HoverEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnCustomers.HoverStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnCustomers.Location = New System.Drawing.Point(0, 288)
        Me.btnCustomers.Name = "btnCustomers"
        Me.btnCustomers.NormalEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnCustomers.NormalStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnCustomers.Selected = False
        Me.btnCustomers.SelectedEndColour = System.Drawing.Color.Khaki
        Me.btnCustomers.SelectedStartColour = System.Drawing.Color.DarkOrange
        Me.btnCustomers.Size = New System.Drawing.Size(190, MainButtonsHeight)
        Me.btnCustomers.TabIndex = 4
        Me.btnCustomers.TextVisible = True
        Me.ToolTip1.SetToolTip(Me.btnCustomers, "Customers")
        '
        'btnOrders
        '
        Me.btnOrders.AllowSelect = False
        Me.btnOrders.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnOrders.BorderColour = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnOrders.BorderWidth = 2
        Me.btnOrders.ButtonImage = My.Resources.Resources.package_24
        Me.btnOrders.ButtonText = "Orders && Quotes"
        Me.btnOrders.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOrders.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnOrders.DpiScaleFactor = 1.0!
        Me.btnOrders.Enabled = False
        Me.btnOrders.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnOrders.ForeColor = System.Drawing.Color.White
        Me.btnOrders.HoverEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnOrders.HoverStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnOrders.Location = New System.Drawing.Point(0, 328)
        Me.btnOrders.Name = "btnOrders"
        Me.btnOrders.NormalEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnOrders.NormalStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnOrders.Selected = False
        Me.btnOrders.SelectedEndColour = System.Drawing.Color.Khaki
        Me.btnOrders.SelectedStartColour = System.Drawing.Color.DarkOrange
        Me.btnOrders.Size = New System.Drawing.Size(190, MainButtonsHeight)
        Me.btnOrders.TabIndex = 3
        Me.btnOrders.TextVisible = True
        Me.ToolTip1.SetToolTip(Me.btnOrders, "Orders && Quotes")
        '
        'btnPOS
        '
        Me.btnPOS.AllowSelect = False
        Me.btnPOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnPOS.BorderColour = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPOS.BorderWidth = 2
        Me.btnPOS.ButtonImage = My.Resources.Resources.cash_register_24
        Me.btnPOS.ButtonText = "Point of Sale"
        Me.btnPOS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPOS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnPOS.DpiScaleFactor = 1.0!
        Me.btnPOS.Enabled = False
        Me.btnPOS.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnPOS.ForeColor = System.Drawing.Color.White
        Me.btnPOS.HoverEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnPOS.HoverStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnPOS.Location = New System.Drawing.Point(0, 368)
        Me.btnPOS.Name = "btnPOS"
        Me.btnPOS.NormalEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnPOS.NormalStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnPOS.Selected = False
        Me.btnPOS.SelectedEndColour = System.Drawing.Color.Khaki
        Me.btnPOS.SelectedStartColour = System.Drawing.Color.DarkOrange
        Me.btnPOS.Size = New System.Drawing.Size(190, MainButtonsHeight)
        Me.btnPOS.TabIndex = 28
        Me.btnPOS.TextVisible = True
        Me.ToolTip1.SetToolTip(Me.btnPOS, "Point of Sale")
        '
        'btnStock
        '
        Me.btnStock.AllowSelect = False
        Me.btnStock.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnStock.BorderColour = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnStock.BorderWidth = 2
        Me.btnStock.ButtonImage = My.Resources.Resources.cubes_24
        Me.btnStock.ButtonText = "Products"
        Me.btnStock.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnStock.DpiScaleFactor = 1.0!
        Me.btnStock.Enabled = False
        Me.btnStock.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnStock.ForeColor = System.Drawing.Color.White
        Me.btnStock.HoverEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnStock.HoverStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnStock.Location = New System.Drawing.Point(0, 408)
        Me.btnStock.Name = "btnStock"
        Me.btnStock.NormalEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnStock.NormalStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnStock.Selected = False
        Me.btnStock.SelectedEndColour = System.Drawing.Color.Khaki
        Me.btnStock.SelectedStartColour = System.Drawing.Color.DarkOrange
        Me.btnStock.Size = New System.Drawing.Size(190, MainButtonsHeight)
        Me.btnStock.TabIndex = 2
        Me.btnStock.TextVisible = True
        Me.ToolTip1.SetToolTip(Me.btnStock, "Products")
        '
        'btnPurchases
        '
        Me.btnPurchases.AllowSelect = False
        Me.btnPurchases.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnPurchases.BorderColour = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPurchases.BorderWidth = 2
        Me.btnPurchases.ButtonImage = My.Resources.Resources.scroll_24
        Me.btnPurchases.ButtonText = "Purchases && Expenses"
        Me.btnPurchases.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPurchases.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnPurchases.DpiScaleFactor = 1.0!
        Me.btnPurchases.Enabled = False
        Me.btnPurchases.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnPurchases.ForeColor = System.Drawing.Color.White
        Me.btnPurchases.HoverEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnPurchases.HoverStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnPurchases.Location = New System.Drawing.Point(0, 448)
        Me.btnPurchases.Name = "btnPurchases"
        Me.btnPurchases.NormalEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnPurchases.NormalStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnPurchases.Selected = False
        Me.btnPurchases.SelectedEndColour = System.Drawing.Color.Khaki
        Me.btnPurchases.SelectedStartColour = System.Drawing.Color.DarkOrange
        Me.btnPurchases.Size = New System.Drawing.Size(190, MainButtonsHeight)
        Me.btnPurchases.TabIndex = 1
        Me.btnPurchases.TextVisible = True
        Me.ToolTip1.SetToolTip(Me.btnPurchases, "Purchases & Expenses")
        '
        'btnSuppliers
        '
        Me.btnSuppliers.AllowSelect = False
        Me.btnSuppliers.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.btnSuppliers.BorderColour = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSuppliers.BorderWidth = 2
        Me.btnSuppliers.ButtonImage = My.Resources.Resources.truck2_24
        Me.btnSuppliers.ButtonText = "Suppliers"
        Me.btnSuppliers.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSuppliers.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnSuppliers.DpiScaleFactor = 1.0!
        Me.btnSuppliers.Enabled = False
        Me.btnSuppliers.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.btnSuppliers.ForeColor = System.Drawing.Color.White
        Me.btnSuppliers.HoverEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnSuppliers.HoverStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnSuppliers.Location = New System.Drawing.Point(0, 488)
        Me.btnSuppliers.Name = "btnSuppliers"
        Me.btnSuppliers.NormalEndColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnSuppliers.NormalStartColour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.btnSuppliers.Selected = False
        Me.btnSuppliers.SelectedEndColour = System.Drawing.Color.Khaki
        Me.btnSuppliers.SelectedStartColour = System.Drawing.Color.DarkOrange
        Me.btnSuppliers.Size = New System.Drawing.Size(190, MainButtonsHeight)
        Me.btnSuppliers.TabIndex = 0
        Me.btnSuppliers.TextVisible = True
        Me.ToolTip1.SetToolTip(Me.btnSuppliers, "Suppliers")
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 3600000.0R
        Me.Timer1.SynchronizingObject = Me
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.CustomersToolStripMenuItem, Me.StockToolStripMenuItem, Me.SuppliersToolStripMenuItem, Me.OrdersToolStripMenuItem, Me.PurchasesToolStripMenuItem, Me.SecurityToolStripMenuItem, Me.AccountsToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.DebugToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(888, 24)
        Me.MenuStrip1.TabIndex = 26
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.ToolStripMenuItem14, Me.RenvaTraToolStripMenuItem, Me.ToolStripMenuItem16, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportCustomersToolStripMenuItem1, Me.ImportProductsToolStripMenuItem})
        Me.ImportToolStripMenuItem.Image = CType(resources.GetObject("ImportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ImportToolStripMenuItem.Text = "&Import"
        '
        'ImportCustomersToolStripMenuItem1
        '
        Me.ImportCustomersToolStripMenuItem1.Enabled = False
        Me.ImportCustomersToolStripMenuItem1.Image = CType(resources.GetObject("ImportCustomersToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ImportCustomersToolStripMenuItem1.Name = "ImportCustomersToolStripMenuItem1"
        Me.ImportCustomersToolStripMenuItem1.Size = New System.Drawing.Size(140, 22)
        Me.ImportCustomersToolStripMenuItem1.Text = "&Customers..."
        '
        'ImportProductsToolStripMenuItem
        '
        Me.ImportProductsToolStripMenuItem.Enabled = False
        Me.ImportProductsToolStripMenuItem.Image = CType(resources.GetObject("ImportProductsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportProductsToolStripMenuItem.Name = "ImportProductsToolStripMenuItem"
        Me.ImportProductsToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.ImportProductsToolStripMenuItem.Text = "&Products..."
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportProductsToolStripMenuItem, Me.ExportCustomersToolStripMenuItem, Me.ExportPurchasesToolStripMenuItem1, Me.ExportSalesToolStripMenuItem, Me.ExportAllTransactionsToolStripMenuItem})
        Me.ExportToolStripMenuItem.Image = CType(resources.GetObject("ExportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'ExportProductsToolStripMenuItem
        '
        Me.ExportProductsToolStripMenuItem.Enabled = False
        Me.ExportProductsToolStripMenuItem.Image = CType(resources.GetObject("ExportProductsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportProductsToolStripMenuItem.Name = "ExportProductsToolStripMenuItem"
        Me.ExportProductsToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ExportProductsToolStripMenuItem.Text = "&Products..."
        '
        'ExportCustomersToolStripMenuItem
        '
        Me.ExportCustomersToolStripMenuItem.Enabled = False
        Me.ExportCustomersToolStripMenuItem.Image = CType(resources.GetObject("ExportCustomersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportCustomersToolStripMenuItem.Name = "ExportCustomersToolStripMenuItem"
        Me.ExportCustomersToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ExportCustomersToolStripMenuItem.Text = "Customers"
        '
        'ExportPurchasesToolStripMenuItem1
        '
        Me.ExportPurchasesToolStripMenuItem1.Enabled = False
        Me.ExportPurchasesToolStripMenuItem1.Image = CType(resources.GetObject("ExportPurchasesToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ExportPurchasesToolStripMenuItem1.Name = "ExportPurchasesToolStripMenuItem1"
        Me.ExportPurchasesToolStripMenuItem1.Size = New System.Drawing.Size(157, 22)
        Me.ExportPurchasesToolStripMenuItem1.Text = "&Purchases..."
        '
        'ExportSalesToolStripMenuItem
        '
        Me.ExportSalesToolStripMenuItem.Enabled = False
        Me.ExportSalesToolStripMenuItem.Image = CType(resources.GetObject("ExportSalesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportSalesToolStripMenuItem.Name = "ExportSalesToolStripMenuItem"
        Me.ExportSalesToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ExportSalesToolStripMenuItem.Text = "&Sales..."
        '
        'ExportAllTransactionsToolStripMenuItem
        '
        Me.ExportAllTransactionsToolStripMenuItem.Enabled = False
        Me.ExportAllTransactionsToolStripMenuItem.Image = CType(resources.GetObject("ExportAllTransactionsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAllTransactionsToolStripMenuItem.Name = "ExportAllTransactionsToolStripMenuItem"
        Me.ExportAllTransactionsToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ExportAllTransactionsToolStripMenuItem.Text = "&All Transactions"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(165, 6)
        '
        'RenvaTraToolStripMenuItem
        '
        Me.RenvaTraToolStripMenuItem.Name = "RenvaTraToolStripMenuItem"
        Me.RenvaTraToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.RenvaTraToolStripMenuItem.Text = "&Connect to Server"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(165, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'CustomersToolStripMenuItem
        '
        Me.CustomersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewCustomersToolStripMenuItem, Me.AddToolStripMenuItem1})
        Me.CustomersToolStripMenuItem.Enabled = False
        Me.CustomersToolStripMenuItem.Name = "CustomersToolStripMenuItem"
        Me.CustomersToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.CustomersToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.CustomersToolStripMenuItem.Text = "&Customers"
        '
        'ViewCustomersToolStripMenuItem
        '
        Me.ViewCustomersToolStripMenuItem.Image = CType(resources.GetObject("ViewCustomersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewCustomersToolStripMenuItem.Name = "ViewCustomersToolStripMenuItem"
        Me.ViewCustomersToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ViewCustomersToolStripMenuItem.Text = "&View Customers..."
        '
        'AddToolStripMenuItem1
        '
        Me.AddToolStripMenuItem1.Image = CType(resources.GetObject("AddToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.AddToolStripMenuItem1.Name = "AddToolStripMenuItem1"
        Me.AddToolStripMenuItem1.Size = New System.Drawing.Size(187, 22)
        Me.AddToolStripMenuItem1.Text = "&Add New Customer..."
        '
        'StockToolStripMenuItem
        '
        Me.StockToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewStockToolStripMenuItem, Me.AddNewProductToolStripMenuItem, Me.ToolStripSeparator2, Me.RepublishAllProductsToWebsiteToolStripMenuItem, Me.PriceCheckerToolStripMenuItem1, Me.StockCheckToolStripMenuItem, Me.ToolStripMenuItem2, Me.ManufacturersToolStripMenuItem1, Me.ProductLocationsToolStripMenuItem, Me.CommodityCodesToolStripMenuItem, Me.ToolStripMenuItem18, Me.PelviriaECommerceManagerToolStripMenuItem})
        Me.StockToolStripMenuItem.Enabled = False
        Me.StockToolStripMenuItem.Name = "StockToolStripMenuItem"
        Me.StockToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.StockToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.StockToolStripMenuItem.Text = "&Products"
        '
        'ViewStockToolStripMenuItem
        '
        Me.ViewStockToolStripMenuItem.Image = CType(resources.GetObject("ViewStockToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewStockToolStripMenuItem.Name = "ViewStockToolStripMenuItem"
        Me.ViewStockToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.ViewStockToolStripMenuItem.Text = "&View Products..."
        '
        'AddNewProductToolStripMenuItem
        '
        Me.AddNewProductToolStripMenuItem.Image = CType(resources.GetObject("AddNewProductToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddNewProductToolStripMenuItem.Name = "AddNewProductToolStripMenuItem"
        Me.AddNewProductToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.AddNewProductToolStripMenuItem.Text = "&Add New Product..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(336, 6)
        '
        'RepublishAllProductsToWebsiteToolStripMenuItem
        '
        Me.RepublishAllProductsToWebsiteToolStripMenuItem.Enabled = False
        Me.RepublishAllProductsToWebsiteToolStripMenuItem.Image = CType(resources.GetObject("RepublishAllProductsToWebsiteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RepublishAllProductsToWebsiteToolStripMenuItem.Name = "RepublishAllProductsToWebsiteToolStripMenuItem"
        Me.RepublishAllProductsToWebsiteToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.RepublishAllProductsToWebsiteToolStripMenuItem.Text = "Re-publish all Products to ECommerce C&hannels..."
        '
        'PriceCheckerToolStripMenuItem1
        '
        Me.PriceCheckerToolStripMenuItem1.Enabled = False
        Me.PriceCheckerToolStripMenuItem1.Image = CType(resources.GetObject("PriceCheckerToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.PriceCheckerToolStripMenuItem1.Name = "PriceCheckerToolStripMenuItem1"
        Me.PriceCheckerToolStripMenuItem1.Size = New System.Drawing.Size(339, 22)
        Me.PriceCheckerToolStripMenuItem1.Text = "Price &Checker..."
        Me.PriceCheckerToolStripMenuItem1.Visible = False
        '
        'StockCheckToolStripMenuItem
        '
        Me.StockCheckToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResetBarcodeScannerToolStripMenuItem, Me.ImportStockLevelsToolStripMenuItem})
        Me.StockCheckToolStripMenuItem.Image = CType(resources.GetObject("StockCheckToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StockCheckToolStripMenuItem.Name = "StockCheckToolStripMenuItem"
        Me.StockCheckToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.StockCheckToolStripMenuItem.Text = "&Stock Take"
        Me.StockCheckToolStripMenuItem.Visible = False
        '
        'ResetBarcodeScannerToolStripMenuItem
        '
        Me.ResetBarcodeScannerToolStripMenuItem.Enabled = False
        Me.ResetBarcodeScannerToolStripMenuItem.Image = CType(resources.GetObject("ResetBarcodeScannerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ResetBarcodeScannerToolStripMenuItem.Name = "ResetBarcodeScannerToolStripMenuItem"
        Me.ResetBarcodeScannerToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.ResetBarcodeScannerToolStripMenuItem.Text = "&Reset Barcode Scanner..."
        '
        'ImportStockLevelsToolStripMenuItem
        '
        Me.ImportStockLevelsToolStripMenuItem.Enabled = False
        Me.ImportStockLevelsToolStripMenuItem.Image = CType(resources.GetObject("ImportStockLevelsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportStockLevelsToolStripMenuItem.Name = "ImportStockLevelsToolStripMenuItem"
        Me.ImportStockLevelsToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.ImportStockLevelsToolStripMenuItem.Text = "&Import Stock Levels from Barcode Scanner..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(336, 6)
        '
        'ManufacturersToolStripMenuItem1
        '
        Me.ManufacturersToolStripMenuItem1.Image = CType(resources.GetObject("ManufacturersToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ManufacturersToolStripMenuItem1.Name = "ManufacturersToolStripMenuItem1"
        Me.ManufacturersToolStripMenuItem1.Size = New System.Drawing.Size(339, 22)
        Me.ManufacturersToolStripMenuItem1.Text = "&Manufacturers..."
        '
        'ProductLocationsToolStripMenuItem
        '
        Me.ProductLocationsToolStripMenuItem.Image = CType(resources.GetObject("ProductLocationsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProductLocationsToolStripMenuItem.Name = "ProductLocationsToolStripMenuItem"
        Me.ProductLocationsToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.ProductLocationsToolStripMenuItem.Text = "Product &Locations..."
        '
        'CommodityCodesToolStripMenuItem
        '
        Me.CommodityCodesToolStripMenuItem.Image = CType(resources.GetObject("CommodityCodesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CommodityCodesToolStripMenuItem.Name = "CommodityCodesToolStripMenuItem"
        Me.CommodityCodesToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.CommodityCodesToolStripMenuItem.Text = "Commo&dity Codes..."
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(336, 6)
        '
        'PelviriaECommerceManagerToolStripMenuItem
        '
        Me.PelviriaECommerceManagerToolStripMenuItem.Enabled = False
        Me.PelviriaECommerceManagerToolStripMenuItem.Image = CType(resources.GetObject("PelviriaECommerceManagerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PelviriaECommerceManagerToolStripMenuItem.Name = "PelviriaECommerceManagerToolStripMenuItem"
        Me.PelviriaECommerceManagerToolStripMenuItem.Size = New System.Drawing.Size(339, 22)
        Me.PelviriaECommerceManagerToolStripMenuItem.Text = "ECommerce Channel Manager..."
        '
        'SuppliersToolStripMenuItem
        '
        Me.SuppliersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewSuppliersToolStripMenuItem, Me.AddToolStripMenuItem2})
        Me.SuppliersToolStripMenuItem.Enabled = False
        Me.SuppliersToolStripMenuItem.Name = "SuppliersToolStripMenuItem"
        Me.SuppliersToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.SuppliersToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.SuppliersToolStripMenuItem.Text = "S&uppliers"
        '
        'ViewSuppliersToolStripMenuItem
        '
        Me.ViewSuppliersToolStripMenuItem.Image = CType(resources.GetObject("ViewSuppliersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewSuppliersToolStripMenuItem.Name = "ViewSuppliersToolStripMenuItem"
        Me.ViewSuppliersToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ViewSuppliersToolStripMenuItem.Text = "&View Suppliers"
        '
        'AddToolStripMenuItem2
        '
        Me.AddToolStripMenuItem2.Name = "AddToolStripMenuItem2"
        Me.AddToolStripMenuItem2.Size = New System.Drawing.Size(169, 22)
        Me.AddToolStripMenuItem2.Text = "&Add New Supplier"
        '
        'OrdersToolStripMenuItem
        '
        Me.OrdersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewOrdersToolStripMenuItem, Me.AddNewOrderToolStripMenuItem})
        Me.OrdersToolStripMenuItem.Enabled = False
        Me.OrdersToolStripMenuItem.Name = "OrdersToolStripMenuItem"
        Me.OrdersToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.OrdersToolStripMenuItem.Size = New System.Drawing.Size(108, 20)
        Me.OrdersToolStripMenuItem.Text = "&Orders && Quotes"
        '
        'ViewOrdersToolStripMenuItem
        '
        Me.ViewOrdersToolStripMenuItem.Image = CType(resources.GetObject("ViewOrdersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewOrdersToolStripMenuItem.Name = "ViewOrdersToolStripMenuItem"
        Me.ViewOrdersToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ViewOrdersToolStripMenuItem.Text = "&View Orders && Quotes..."
        '
        'AddNewOrderToolStripMenuItem
        '
        Me.AddNewOrderToolStripMenuItem.Image = CType(resources.GetObject("AddNewOrderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddNewOrderToolStripMenuItem.Name = "AddNewOrderToolStripMenuItem"
        Me.AddNewOrderToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.AddNewOrderToolStripMenuItem.Text = "&Add New Order..."
        '
        'PurchasesToolStripMenuItem
        '
        Me.PurchasesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewPurchasesToolStripMenuItem, Me.AddNewPurchaseToolStripMenuItem})
        Me.PurchasesToolStripMenuItem.Enabled = False
        Me.PurchasesToolStripMenuItem.Name = "PurchasesToolStripMenuItem"
        Me.PurchasesToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.PurchasesToolStripMenuItem.Size = New System.Drawing.Size(135, 20)
        Me.PurchasesToolStripMenuItem.Text = "Purch&ases && Expenses"
        '
        'ViewPurchasesToolStripMenuItem
        '
        Me.ViewPurchasesToolStripMenuItem.Image = CType(resources.GetObject("ViewPurchasesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewPurchasesToolStripMenuItem.Name = "ViewPurchasesToolStripMenuItem"
        Me.ViewPurchasesToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ViewPurchasesToolStripMenuItem.Text = "&View Purchases && Expenses..."
        '
        'AddNewPurchaseToolStripMenuItem
        '
        Me.AddNewPurchaseToolStripMenuItem.Image = CType(resources.GetObject("AddNewPurchaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddNewPurchaseToolStripMenuItem.Name = "AddNewPurchaseToolStripMenuItem"
        Me.AddNewPurchaseToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.AddNewPurchaseToolStripMenuItem.Text = "&Add New Purchase..."
        '
        'SecurityToolStripMenuItem
        '
        Me.SecurityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoginToolStripMenuItem, Me.LogoutToolStripMenuItem, Me.ToolStripMenuItem5, Me.ChangeYourPasswordToolStripMenuItem, Me.ManageUsersToolStripMenuItem})
        Me.SecurityToolStripMenuItem.Name = "SecurityToolStripMenuItem"
        Me.SecurityToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.SecurityToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SecurityToolStripMenuItem.Text = "&Security"
        '
        'LoginToolStripMenuItem
        '
        Me.LoginToolStripMenuItem.Image = CType(resources.GetObject("LoginToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LoginToolStripMenuItem.Name = "LoginToolStripMenuItem"
        Me.LoginToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.LoginToolStripMenuItem.Text = "&Login"
        '
        'LogoutToolStripMenuItem
        '
        Me.LogoutToolStripMenuItem.Enabled = False
        Me.LogoutToolStripMenuItem.Image = CType(resources.GetObject("LogoutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LogoutToolStripMenuItem.Name = "LogoutToolStripMenuItem"
        Me.LogoutToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.LogoutToolStripMenuItem.Text = "Log&out"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(201, 6)
        '
        'ChangeYourPasswordToolStripMenuItem
        '
        Me.ChangeYourPasswordToolStripMenuItem.Enabled = False
        Me.ChangeYourPasswordToolStripMenuItem.Image = CType(resources.GetObject("ChangeYourPasswordToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ChangeYourPasswordToolStripMenuItem.Name = "ChangeYourPasswordToolStripMenuItem"
        Me.ChangeYourPasswordToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ChangeYourPasswordToolStripMenuItem.Text = "&Change Your Password..."
        '
        'ManageUsersToolStripMenuItem
        '
        Me.ManageUsersToolStripMenuItem.Enabled = False
        Me.ManageUsersToolStripMenuItem.Image = CType(resources.GetObject("ManageUsersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ManageUsersToolStripMenuItem.Name = "ManageUsersToolStripMenuItem"
        Me.ManageUsersToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ManageUsersToolStripMenuItem.Text = "&Manage Users..."
        '
        'AccountsToolStripMenuItem
        '
        Me.AccountsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewCashBookToolStripMenuItem, Me.TransferMoneyToolStripMenuItem, Me.ViewAccountsToolStripMenuItem, Me.ToolStripMenuItem23, Me.ReconciliationsToolStripMenuItem, Me.ToolStripSeparator8, Me.BulkCustomerStatementsToolStripMenuItem, Me.BulkInvoicingToolStripMenuItem, Me.VatReturnsMenuSeparator, Me.VATToolStripMenuItem})
        Me.AccountsToolStripMenuItem.Enabled = False
        Me.AccountsToolStripMenuItem.Name = "AccountsToolStripMenuItem"
        Me.AccountsToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.AccountsToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.AccountsToolStripMenuItem.Text = "&Finances"
        '
        'ViewCashBookToolStripMenuItem
        '
        Me.ViewCashBookToolStripMenuItem.Enabled = False
        Me.ViewCashBookToolStripMenuItem.Image = CType(resources.GetObject("ViewCashBookToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewCashBookToolStripMenuItem.Name = "ViewCashBookToolStripMenuItem"
        Me.ViewCashBookToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ViewCashBookToolStripMenuItem.Text = "View &Cashbook..."
        '
        'TransferMoneyToolStripMenuItem
        '
        Me.TransferMoneyToolStripMenuItem.Enabled = False
        Me.TransferMoneyToolStripMenuItem.Image = My.Resources.Resources.hand_money
        Me.TransferMoneyToolStripMenuItem.Name = "TransferMoneyToolStripMenuItem"
        Me.TransferMoneyToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.TransferMoneyToolStripMenuItem.Text = "&Transfer Money..."
        '
        'ViewAccountsToolStripMenuItem
        '
        Me.ViewAccountsToolStripMenuItem.Enabled = False
        Me.ViewAccountsToolStripMenuItem.Image = CType(resources.GetObject("ViewAccountsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewAccountsToolStripMenuItem.Name = "ViewAccountsToolStripMenuItem"
        Me.ViewAccountsToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ViewAccountsToolStripMenuItem.Text = "View &Accounts..."
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(220, 6)
        '
        'ReconciliationsToolStripMenuItem
        '
        Me.ReconciliationsToolStripMenuItem.Enabled = False
        Me.ReconciliationsToolStripMenuItem.Image = CType(resources.GetObject("ReconciliationsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ReconciliationsToolStripMenuItem.Name = "ReconciliationsToolStripMenuItem"
        Me.ReconciliationsToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ReconciliationsToolStripMenuItem.Text = "View &Reconciliations..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(220, 6)
        '
        'BulkCustomerStatementsToolStripMenuItem
        '
        Me.BulkCustomerStatementsToolStripMenuItem.Enabled = False
        Me.BulkCustomerStatementsToolStripMenuItem.Image = CType(resources.GetObject("BulkCustomerStatementsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BulkCustomerStatementsToolStripMenuItem.Name = "BulkCustomerStatementsToolStripMenuItem"
        Me.BulkCustomerStatementsToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.BulkCustomerStatementsToolStripMenuItem.Text = "Bulk Customer &Statements..."
        '
        'BulkInvoicingToolStripMenuItem
        '
        Me.BulkInvoicingToolStripMenuItem.Enabled = False
        Me.BulkInvoicingToolStripMenuItem.Image = CType(resources.GetObject("BulkInvoicingToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BulkInvoicingToolStripMenuItem.Name = "BulkInvoicingToolStripMenuItem"
        Me.BulkInvoicingToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.BulkInvoicingToolStripMenuItem.Text = "Bulk &Invoicing..."
        '
        'VatReturnsMenuSeparator
        '
        Me.VatReturnsMenuSeparator.Name = "VatReturnsMenuSeparator"
        Me.VatReturnsMenuSeparator.Size = New System.Drawing.Size(220, 6)
        '
        'VATToolStripMenuItem
        '
        Me.VATToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VATReturnsToolStripMenuItem, Me.VATAdjustmentToolStripMenuItem, Me.VATSettingsToolStripMenuItem})
        Me.VATToolStripMenuItem.Name = "VATToolStripMenuItem"
        Me.VATToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.VATToolStripMenuItem.Text = "&VAT"
        '
        'VATReturnsToolStripMenuItem
        '
        Me.VATReturnsToolStripMenuItem.Image = My.Resources.Resources.stockbroker_16
        Me.VATReturnsToolStripMenuItem.Name = "VATReturnsToolStripMenuItem"
        Me.VATReturnsToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.VATReturnsToolStripMenuItem.Text = "&VAT Returns..."
        '
        'VATAdjustmentToolStripMenuItem
        '
        Me.VATAdjustmentToolStripMenuItem.Image = My.Resources.Resources.PosHelpEditNotesImage
        Me.VATAdjustmentToolStripMenuItem.Name = "VATAdjustmentToolStripMenuItem"
        Me.VATAdjustmentToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.VATAdjustmentToolStripMenuItem.Text = "Adjustments..."
        '
        'VATSettingsToolStripMenuItem
        '
        Me.VATSettingsToolStripMenuItem.Image = My.Resources.Resources.gearwheel
        Me.VATSettingsToolStripMenuItem.Name = "VATSettingsToolStripMenuItem"
        Me.VATSettingsToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.VATSettingsToolStripMenuItem.Text = "Settings..."
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmProductionReport, Me.tsmPurchasingReport, Me.tsmFinanceReport, Me.tsmProductReport, Me.ViewHistoryToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Enabled = False
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ReportsToolStripMenuItem.Text = "&Reports"
        '
        'tsmProductionReport
        '
        Me.tsmProductionReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmProductionReportActiveJobsList})
        Me.tsmProductionReport.Enabled = False
        Me.tsmProductionReport.Image = CType(resources.GetObject("tsmProductionReport.Image"), System.Drawing.Image)
        Me.tsmProductionReport.Name = "tsmProductionReport"
        Me.tsmProductionReport.Size = New System.Drawing.Size(180, 22)
        Me.tsmProductionReport.Text = "Production"
        '
        'tsmProductionReportActiveJobsList
        '
        Me.tsmProductionReportActiveJobsList.Enabled = False
        Me.tsmProductionReportActiveJobsList.Image = CType(resources.GetObject("tsmProductionReportActiveJobsList.Image"), System.Drawing.Image)
        Me.tsmProductionReportActiveJobsList.Name = "tsmProductionReportActiveJobsList"
        Me.tsmProductionReportActiveJobsList.Size = New System.Drawing.Size(154, 22)
        Me.tsmProductionReportActiveJobsList.Text = "Active Jobs List"
        '
        'tsmPurchasingReport
        '
        Me.tsmPurchasingReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPurchasingReportProductsNeededForOrders, Me.tsmPurchasingReportProductsNeededForStock, Me.tsmPurchasingReportProductsNeededBySupplier})
        Me.tsmPurchasingReport.Enabled = False
        Me.tsmPurchasingReport.Image = CType(resources.GetObject("tsmPurchasingReport.Image"), System.Drawing.Image)
        Me.tsmPurchasingReport.Name = "tsmPurchasingReport"
        Me.tsmPurchasingReport.Size = New System.Drawing.Size(180, 22)
        Me.tsmPurchasingReport.Text = "Purchasing"
        '
        'tsmPurchasingReportProductsNeededForOrders
        '
        Me.tsmPurchasingReportProductsNeededForOrders.Enabled = False
        Me.tsmPurchasingReportProductsNeededForOrders.Image = CType(resources.GetObject("tsmPurchasingReportProductsNeededForOrders.Image"), System.Drawing.Image)
        Me.tsmPurchasingReportProductsNeededForOrders.Name = "tsmPurchasingReportProductsNeededForOrders"
        Me.tsmPurchasingReportProductsNeededForOrders.Size = New System.Drawing.Size(227, 22)
        Me.tsmPurchasingReportProductsNeededForOrders.Text = "Products to be &Purchased"
        '
        'tsmPurchasingReportProductsNeededForStock
        '
        Me.tsmPurchasingReportProductsNeededForStock.Enabled = False
        Me.tsmPurchasingReportProductsNeededForStock.Image = CType(resources.GetObject("tsmPurchasingReportProductsNeededForStock.Image"), System.Drawing.Image)
        Me.tsmPurchasingReportProductsNeededForStock.Name = "tsmPurchasingReportProductsNeededForStock"
        Me.tsmPurchasingReportProductsNeededForStock.Size = New System.Drawing.Size(227, 22)
        Me.tsmPurchasingReportProductsNeededForStock.Text = "Products Needed for &Stock"
        '
        'tsmFinanceReport
        '
        Me.tsmFinanceReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFinanceReportWhoOwesYouMoney, Me.tsmFinanceReportWhoYouOweMoney, Me.tsmFinanceReportLoyaltyPoints, Me.ToolStripSeparator9, Me.PaymentSenseToolStripMenuItem, Me.tsmFinanceReportEndOfDayZ, Me.tsmFinanceReportPaymentsReceived, Me.tsmFinanceReportPaymentsReceivedByTill, Me.tsmFinanceReportPaymentsReceivedByCustomer, Me.ToolStripSeparator10, Me.tsmFinanceReportPurchases, Me.ToolStripSeparator11, Me.tsmFinanceReportSales, Me.tsmFinanceReportSalesChart, Me.tsmFinanceReportSalesByProductCategory, Me.tsmFinanceReportSalesBySupplier, Me.tsmFinanceReportTradeSales, Me.ToolStripSeparator12, Me.tsmFinanceReportProfitLoss, Me.ToolStripMenuItem17, Me.tsmFinanceReportCustomerStatements, Me.BulkInvoicingToolStripMenuItem1})
        Me.tsmFinanceReport.Enabled = False
        Me.tsmFinanceReport.Image = CType(resources.GetObject("tsmFinanceReport.Image"), System.Drawing.Image)
        Me.tsmFinanceReport.Name = "tsmFinanceReport"
        Me.tsmFinanceReport.Size = New System.Drawing.Size(180, 22)
        Me.tsmFinanceReport.Text = "Finance"
        '
        'tsmFinanceReportWhoOwesYouMoney
        '
        Me.tsmFinanceReportWhoOwesYouMoney.Enabled = False
        Me.tsmFinanceReportWhoOwesYouMoney.Image = CType(resources.GetObject("tsmFinanceReportWhoOwesYouMoney.Image"), System.Drawing.Image)
        Me.tsmFinanceReportWhoOwesYouMoney.Name = "tsmFinanceReportWhoOwesYouMoney"
        Me.tsmFinanceReportWhoOwesYouMoney.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportWhoOwesYouMoney.Text = "&Who Owes You Money"
        '
        'tsmFinanceReportWhoYouOweMoney
        '
        Me.tsmFinanceReportWhoYouOweMoney.Enabled = False
        Me.tsmFinanceReportWhoYouOweMoney.Image = CType(resources.GetObject("tsmFinanceReportWhoYouOweMoney.Image"), System.Drawing.Image)
        Me.tsmFinanceReportWhoYouOweMoney.Name = "tsmFinanceReportWhoYouOweMoney"
        Me.tsmFinanceReportWhoYouOweMoney.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportWhoYouOweMoney.Text = "Who You &Owe Money"
        '
        'tsmFinanceReportLoyaltyPoints
        '
        Me.tsmFinanceReportLoyaltyPoints.Enabled = False
        Me.tsmFinanceReportLoyaltyPoints.Image = CType(resources.GetObject("tsmFinanceReportLoyaltyPoints.Image"), System.Drawing.Image)
        Me.tsmFinanceReportLoyaltyPoints.Name = "tsmFinanceReportLoyaltyPoints"
        Me.tsmFinanceReportLoyaltyPoints.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportLoyaltyPoints.Text = "&Loyalty Points"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(244, 6)
        '
        'PaymentSenseToolStripMenuItem
        '
        Me.PaymentSenseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EndOfDayReportToolStripMenuItem, Me.BankingReportToolStripMenuItem, Me.ZReportToolStripMenuItem, Me.XReportToolStripMenuItem})
        Me.PaymentSenseToolStripMenuItem.Name = "PaymentSenseToolStripMenuItem"
        Me.PaymentSenseToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.PaymentSenseToolStripMenuItem.Text = "Payment Sense"
        Me.PaymentSenseToolStripMenuItem.Visible = False
        '
        'EndOfDayReportToolStripMenuItem
        '
        Me.EndOfDayReportToolStripMenuItem.Name = "EndOfDayReportToolStripMenuItem"
        Me.EndOfDayReportToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.EndOfDayReportToolStripMenuItem.Text = "End of Day Report..."
        '
        'BankingReportToolStripMenuItem
        '
        Me.BankingReportToolStripMenuItem.Name = "BankingReportToolStripMenuItem"
        Me.BankingReportToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.BankingReportToolStripMenuItem.Text = "Banking Report..."
        '
        'ZReportToolStripMenuItem
        '
        Me.ZReportToolStripMenuItem.Name = "ZReportToolStripMenuItem"
        Me.ZReportToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ZReportToolStripMenuItem.Text = "Z Report..."
        '
        'XReportToolStripMenuItem
        '
        Me.XReportToolStripMenuItem.Name = "XReportToolStripMenuItem"
        Me.XReportToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.XReportToolStripMenuItem.Text = "X Report..."
        '
        'tsmFinanceReportEndOfDayZ
        '
        Me.tsmFinanceReportEndOfDayZ.Enabled = False
        Me.tsmFinanceReportEndOfDayZ.Image = CType(resources.GetObject("tsmFinanceReportEndOfDayZ.Image"), System.Drawing.Image)
        Me.tsmFinanceReportEndOfDayZ.Name = "tsmFinanceReportEndOfDayZ"
        Me.tsmFinanceReportEndOfDayZ.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportEndOfDayZ.Text = "End of Day (&Z) Report"
        '
        'tsmFinanceReportPaymentsReceived
        '
        Me.tsmFinanceReportPaymentsReceived.Enabled = False
        Me.tsmFinanceReportPaymentsReceived.Image = CType(resources.GetObject("tsmFinanceReportPaymentsReceived.Image"), System.Drawing.Image)
        Me.tsmFinanceReportPaymentsReceived.Name = "tsmFinanceReportPaymentsReceived"
        Me.tsmFinanceReportPaymentsReceived.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportPaymentsReceived.Text = "Payments &Received"
        '
        'tsmFinanceReportPaymentsReceivedByTill
        '
        Me.tsmFinanceReportPaymentsReceivedByTill.Enabled = False
        Me.tsmFinanceReportPaymentsReceivedByTill.Image = CType(resources.GetObject("tsmFinanceReportPaymentsReceivedByTill.Image"), System.Drawing.Image)
        Me.tsmFinanceReportPaymentsReceivedByTill.Name = "tsmFinanceReportPaymentsReceivedByTill"
        Me.tsmFinanceReportPaymentsReceivedByTill.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportPaymentsReceivedByTill.Text = "Payments Received by T&ill"
        '
        'tsmFinanceReportPaymentsReceivedByCustomer
        '
        Me.tsmFinanceReportPaymentsReceivedByCustomer.Enabled = False
        Me.tsmFinanceReportPaymentsReceivedByCustomer.Image = CType(resources.GetObject("tsmFinanceReportPaymentsReceivedByCustomer.Image"), System.Drawing.Image)
        Me.tsmFinanceReportPaymentsReceivedByCustomer.Name = "tsmFinanceReportPaymentsReceivedByCustomer"
        Me.tsmFinanceReportPaymentsReceivedByCustomer.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportPaymentsReceivedByCustomer.Text = "Payments Received by &Customer"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(244, 6)
        '
        'tsmFinanceReportPurchases
        '
        Me.tsmFinanceReportPurchases.Enabled = False
        Me.tsmFinanceReportPurchases.Image = CType(resources.GetObject("tsmFinanceReportPurchases.Image"), System.Drawing.Image)
        Me.tsmFinanceReportPurchases.Name = "tsmFinanceReportPurchases"
        Me.tsmFinanceReportPurchases.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportPurchases.Text = "Purchases"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(244, 6)
        '
        'tsmFinanceReportSales
        '
        Me.tsmFinanceReportSales.Enabled = False
        Me.tsmFinanceReportSales.Image = CType(resources.GetObject("tsmFinanceReportSales.Image"), System.Drawing.Image)
        Me.tsmFinanceReportSales.Name = "tsmFinanceReportSales"
        Me.tsmFinanceReportSales.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportSales.Text = "&Sales"
        '
        'tsmFinanceReportSalesChart
        '
        Me.tsmFinanceReportSalesChart.Enabled = False
        Me.tsmFinanceReportSalesChart.Image = CType(resources.GetObject("tsmFinanceReportSalesChart.Image"), System.Drawing.Image)
        Me.tsmFinanceReportSalesChart.Name = "tsmFinanceReportSalesChart"
        Me.tsmFinanceReportSalesChart.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportSalesChart.Text = "Sales C&hart"
        '
        'tsmFinanceReportSalesByProductCategory
        '
        Me.tsmFinanceReportSalesByProductCategory.Enabled = False
        Me.tsmFinanceReportSalesByProductCategory.Image = CType(resources.GetObject("tsmFinanceReportSalesByProductCategory.Image"), System.Drawing.Image)
        Me.tsmFinanceReportSalesByProductCategory.Name = "tsmFinanceReportSalesByProductCategory"
        Me.tsmFinanceReportSalesByProductCategory.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportSalesByProductCategory.Text = "Sales by &Product Category"
        '
        'tsmFinanceReportSalesBySupplier
        '
        Me.tsmFinanceReportSalesBySupplier.Enabled = False
        Me.tsmFinanceReportSalesBySupplier.Image = CType(resources.GetObject("tsmFinanceReportSalesBySupplier.Image"), System.Drawing.Image)
        Me.tsmFinanceReportSalesBySupplier.Name = "tsmFinanceReportSalesBySupplier"
        Me.tsmFinanceReportSalesBySupplier.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportSalesBySupplier.Text = "Sales by Supplier"
        '
        'tsmFinanceReportTradeSales
        '
        Me.tsmFinanceReportTradeSales.Enabled = False
        Me.tsmFinanceReportTradeSales.Image = CType(resources.GetObject("tsmFinanceReportTradeSales.Image"), System.Drawing.Image)
        Me.tsmFinanceReportTradeSales.Name = "tsmFinanceReportTradeSales"
        Me.tsmFinanceReportTradeSales.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportTradeSales.Text = "Trade Sales"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(244, 6)
        '
        'tsmFinanceReportProfitLoss
        '
        Me.tsmFinanceReportProfitLoss.Enabled = False
        Me.tsmFinanceReportProfitLoss.Image = CType(resources.GetObject("tsmFinanceReportProfitLoss.Image"), System.Drawing.Image)
        Me.tsmFinanceReportProfitLoss.Name = "tsmFinanceReportProfitLoss"
        Me.tsmFinanceReportProfitLoss.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportProfitLoss.Text = "Profit && Loss"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(244, 6)
        '
        'tsmFinanceReportCustomerStatements
        '
        Me.tsmFinanceReportCustomerStatements.Enabled = False
        Me.tsmFinanceReportCustomerStatements.Image = CType(resources.GetObject("tsmFinanceReportCustomerStatements.Image"), System.Drawing.Image)
        Me.tsmFinanceReportCustomerStatements.Name = "tsmFinanceReportCustomerStatements"
        Me.tsmFinanceReportCustomerStatements.Size = New System.Drawing.Size(247, 22)
        Me.tsmFinanceReportCustomerStatements.Text = "Bulk C&ustomer Statements..."
        '
        'BulkInvoicingToolStripMenuItem1
        '
        Me.BulkInvoicingToolStripMenuItem1.Enabled = False
        Me.BulkInvoicingToolStripMenuItem1.Image = CType(resources.GetObject("BulkInvoicingToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.BulkInvoicingToolStripMenuItem1.Name = "BulkInvoicingToolStripMenuItem1"
        Me.BulkInvoicingToolStripMenuItem1.Size = New System.Drawing.Size(247, 22)
        Me.BulkInvoicingToolStripMenuItem1.Text = "Bulk In&voicing..."
        '
        'tsmProductReport
        '
        Me.tsmProductReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmProductReportStockTake, Me.tsmProductReportTotalValueOfStock, Me.tsmProductReportRetailPriceList, Me.tsmProductReportTradePriceList})
        Me.tsmProductReport.Enabled = False
        Me.tsmProductReport.Image = CType(resources.GetObject("tsmProductReport.Image"), System.Drawing.Image)
        Me.tsmProductReport.Name = "tsmProductReport"
        Me.tsmProductReport.Size = New System.Drawing.Size(180, 22)
        Me.tsmProductReport.Text = "Products"
        '
        'tsmProductReportStockTake
        '
        Me.tsmProductReportStockTake.Enabled = False
        Me.tsmProductReportStockTake.Image = CType(resources.GetObject("tsmProductReportStockTake.Image"), System.Drawing.Image)
        Me.tsmProductReportStockTake.Name = "tsmProductReportStockTake"
        Me.tsmProductReportStockTake.Size = New System.Drawing.Size(180, 22)
        Me.tsmProductReportStockTake.Text = "Stock Take"
        '
        'tsmProductReportTotalValueOfStock
        '
        Me.tsmProductReportTotalValueOfStock.Enabled = False
        Me.tsmProductReportTotalValueOfStock.Image = CType(resources.GetObject("tsmProductReportTotalValueOfStock.Image"), System.Drawing.Image)
        Me.tsmProductReportTotalValueOfStock.Name = "tsmProductReportTotalValueOfStock"
        Me.tsmProductReportTotalValueOfStock.Size = New System.Drawing.Size(180, 22)
        Me.tsmProductReportTotalValueOfStock.Text = "Total Value of Stock"
        '
        'tsmProductReportRetailPriceList
        '
        Me.tsmProductReportRetailPriceList.Enabled = False
        Me.tsmProductReportRetailPriceList.Image = CType(resources.GetObject("tsmProductReportRetailPriceList.Image"), System.Drawing.Image)
        Me.tsmProductReportRetailPriceList.Name = "tsmProductReportRetailPriceList"
        Me.tsmProductReportRetailPriceList.Size = New System.Drawing.Size(180, 22)
        Me.tsmProductReportRetailPriceList.Text = "Retail Price List"
        '
        'tsmProductReportTradePriceList
        '
        Me.tsmProductReportTradePriceList.Enabled = False
        Me.tsmProductReportTradePriceList.Image = CType(resources.GetObject("tsmProductReportTradePriceList.Image"), System.Drawing.Image)
        Me.tsmProductReportTradePriceList.Name = "tsmProductReportTradePriceList"
        Me.tsmProductReportTradePriceList.Size = New System.Drawing.Size(180, 22)
        Me.tsmProductReportTradePriceList.Text = "Trade Price List"
        '
        'ViewHistoryToolStripMenuItem
        '
        Me.ViewHistoryToolStripMenuItem.Enabled = False
        Me.ViewHistoryToolStripMenuItem.Image = CType(resources.GetObject("ViewHistoryToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewHistoryToolStripMenuItem.Name = "ViewHistoryToolStripMenuItem"
        Me.ViewHistoryToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ViewHistoryToolStripMenuItem.Text = "View &History..."
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackupDatabaseToolStripMenuItem, Me.RestoreDatabaseToolStripMenuItem, Me.ToolStripSeparator7, Me.TaskSchedulerToolStripMenuItem, Me.ToolStripMenuItem13, Me.CheckForUpdatesToolStripMenuItem, Me.ToolStripMenuItem21, Me.LabelManagerToolStripMenuItem, Me.ToolStripMenuItem22, Me.OptionsToolStripMenuItem, Me.ToolStripSeparator5, Me.AndSosMyWifeToolStripMenuItem, Me.TraceLogViewerToolStripMenuItem, Me.ToolStripMenuItem20, Me.ConnectionManagerToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'BackupDatabaseToolStripMenuItem
        '
        Me.BackupDatabaseToolStripMenuItem.Enabled = False
        Me.BackupDatabaseToolStripMenuItem.Image = CType(resources.GetObject("BackupDatabaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BackupDatabaseToolStripMenuItem.Name = "BackupDatabaseToolStripMenuItem"
        Me.BackupDatabaseToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.BackupDatabaseToolStripMenuItem.Text = "&Backup..."
        '
        'RestoreDatabaseToolStripMenuItem
        '
        Me.RestoreDatabaseToolStripMenuItem.Enabled = False
        Me.RestoreDatabaseToolStripMenuItem.Image = CType(resources.GetObject("RestoreDatabaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RestoreDatabaseToolStripMenuItem.Name = "RestoreDatabaseToolStripMenuItem"
        Me.RestoreDatabaseToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.RestoreDatabaseToolStripMenuItem.Text = "&Restore..."
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(225, 6)
        '
        'TaskSchedulerToolStripMenuItem
        '
        Me.TaskSchedulerToolStripMenuItem.Enabled = False
        Me.TaskSchedulerToolStripMenuItem.Image = CType(resources.GetObject("TaskSchedulerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TaskSchedulerToolStripMenuItem.Name = "TaskSchedulerToolStripMenuItem"
        Me.TaskSchedulerToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.TaskSchedulerToolStripMenuItem.Text = "Scheduled &Tasks..."
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(225, 6)
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Enabled = False
        Me.CheckForUpdatesToolStripMenuItem.Image = CType(resources.GetObject("CheckForUpdatesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for &Updates..."
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(225, 6)
        '
        'LabelManagerToolStripMenuItem
        '
        Me.LabelManagerToolStripMenuItem.Enabled = False
        Me.LabelManagerToolStripMenuItem.Image = CType(resources.GetObject("LabelManagerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LabelManagerToolStripMenuItem.Name = "LabelManagerToolStripMenuItem"
        Me.LabelManagerToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.LabelManagerToolStripMenuItem.Text = "Paperwork &Designer..."
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(225, 6)
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Enabled = False
        Me.OptionsToolStripMenuItem.Image = CType(resources.GetObject("OptionsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.OptionsToolStripMenuItem.Text = "&Options..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(225, 6)
        Me.ToolStripSeparator5.Visible = False
        '
        'AndSosMyWifeToolStripMenuItem
        '
        Me.AndSosMyWifeToolStripMenuItem.Name = "AndSosMyWifeToolStripMenuItem"
        Me.AndSosMyWifeToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.AndSosMyWifeToolStripMenuItem.Text = "Advanced Config..."
        Me.AndSosMyWifeToolStripMenuItem.Visible = False
        '
        'TraceLogViewerToolStripMenuItem
        '
        Me.TraceLogViewerToolStripMenuItem.Name = "TraceLogViewerToolStripMenuItem"
        Me.TraceLogViewerToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.TraceLogViewerToolStripMenuItem.Text = "Trace Log Viewer..."
        Me.TraceLogViewerToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(225, 6)
        '
        'ConnectionManagerToolStripMenuItem
        '
        Me.ConnectionManagerToolStripMenuItem.Image = CType(resources.GetObject("ConnectionManagerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConnectionManagerToolStripMenuItem.Name = "ConnectionManagerToolStripMenuItem"
        Me.ConnectionManagerToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ConnectionManagerToolStripMenuItem.Text = "Pelviria Connection Manager..."
        Me.ConnectionManagerToolStripMenuItem.ToolTipText = "Launch the Pelviria Connection Manager..."
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewOnlineHelpmoreUpToDateToolStripMenuItem, Me.ToolStripMenuItem12, Me.KnowledgeBaseToolStripMenuItem, Me.ToolStripMenuItem6, Me.ReportABugToolStripMenuItem, Me.PelviriaSupportForumsToolStripMenuItem, Me.RatePelviriaProToolStripMenuItem, Me.ToolStripMenuItem10, Me.EndUserLicenseAgreementToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ViewOnlineHelpmoreUpToDateToolStripMenuItem
        '
        Me.ViewOnlineHelpmoreUpToDateToolStripMenuItem.Image = CType(resources.GetObject("ViewOnlineHelpmoreUpToDateToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewOnlineHelpmoreUpToDateToolStripMenuItem.Name = "ViewOnlineHelpmoreUpToDateToolStripMenuItem"
        Me.ViewOnlineHelpmoreUpToDateToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ViewOnlineHelpmoreUpToDateToolStripMenuItem.Text = "&Help..."
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(230, 6)
        '
        'KnowledgeBaseToolStripMenuItem
        '
        Me.KnowledgeBaseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewKnowledgebaseToolStripMenuItem, Me.ToolStripMenuItem7, Me.AddToolStripMenuItem, Me.EditToolStripMenuItem, Me.EditToolStripMenuItem1, Me.ToolStripSeparator1, Me.PrintToolStripMenuItem, Me.ResetToolStripMenuItem})
        Me.KnowledgeBaseToolStripMenuItem.Enabled = False
        Me.KnowledgeBaseToolStripMenuItem.Name = "KnowledgeBaseToolStripMenuItem"
        Me.KnowledgeBaseToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.KnowledgeBaseToolStripMenuItem.Text = "&Knowledge Base"
        '
        'ViewKnowledgebaseToolStripMenuItem
        '
        Me.ViewKnowledgebaseToolStripMenuItem.Image = CType(resources.GetObject("ViewKnowledgebaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewKnowledgebaseToolStripMenuItem.Name = "ViewKnowledgebaseToolStripMenuItem"
        Me.ViewKnowledgebaseToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ViewKnowledgebaseToolStripMenuItem.Text = "&View Knowledge Base"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(188, 6)
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Enabled = False
        Me.AddToolStripMenuItem.Image = CType(resources.GetObject("AddToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.AddToolStripMenuItem.Text = "&Edit Selected Article"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Enabled = False
        Me.EditToolStripMenuItem.Image = CType(resources.GetObject("EditToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.EditToolStripMenuItem.Text = "&Add New Article"
        '
        'EditToolStripMenuItem1
        '
        Me.EditToolStripMenuItem1.Enabled = False
        Me.EditToolStripMenuItem1.Image = CType(resources.GetObject("EditToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        Me.EditToolStripMenuItem1.Size = New System.Drawing.Size(191, 22)
        Me.EditToolStripMenuItem1.Text = "&Delete Selected Article"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(188, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Enabled = False
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.PrintToolStripMenuItem.Text = "&Print Selected Article"
        '
        'ResetToolStripMenuItem
        '
        Me.ResetToolStripMenuItem.Enabled = False
        Me.ResetToolStripMenuItem.Image = CType(resources.GetObject("ResetToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ResetToolStripMenuItem.Name = "ResetToolStripMenuItem"
        Me.ResetToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ResetToolStripMenuItem.Text = "&Reset Current Search"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(230, 6)
        '
        'ReportABugToolStripMenuItem
        '
        Me.ReportABugToolStripMenuItem.Enabled = False
        Me.ReportABugToolStripMenuItem.Name = "ReportABugToolStripMenuItem"
        Me.ReportABugToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ReportABugToolStripMenuItem.Text = "&Report a Bug..."
        '
        'PelviriaSupportForumsToolStripMenuItem
        '
        Me.PelviriaSupportForumsToolStripMenuItem.Enabled = False
        Me.PelviriaSupportForumsToolStripMenuItem.Name = "PelviriaSupportForumsToolStripMenuItem"
        Me.PelviriaSupportForumsToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.PelviriaSupportForumsToolStripMenuItem.Text = "Pelviria Support &Forums..."
        '
        'RatePelviriaProToolStripMenuItem
        '
        Me.RatePelviriaProToolStripMenuItem.Enabled = False
        Me.RatePelviriaProToolStripMenuItem.Image = CType(resources.GetObject("RatePelviriaProToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RatePelviriaProToolStripMenuItem.Name = "RatePelviriaProToolStripMenuItem"
        Me.RatePelviriaProToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.RatePelviriaProToolStripMenuItem.Text = "Rate Pelviria &Pro..."
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(230, 6)
        '
        'EndUserLicenseAgreementToolStripMenuItem
        '
        Me.EndUserLicenseAgreementToolStripMenuItem.Image = CType(resources.GetObject("EndUserLicenseAgreementToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EndUserLicenseAgreementToolStripMenuItem.Name = "EndUserLicenseAgreementToolStripMenuItem"
        Me.EndUserLicenseAgreementToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.EndUserLicenseAgreementToolStripMenuItem.Text = "&End User License Agreement..."
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrdersTestToolStripMenuItem, Me.DBTestToolStripMenuItem, Me.HashTestToolStripMenuItem, Me.VirtualCustomerTestToolStripMenuItem, Me.InstallerTestToolStripMenuItem, Me.MutexTestToolStripMenuItem, Me.ButtonTestToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.DebugToolStripMenuItem.Text = "Debug"
        Me.DebugToolStripMenuItem.Visible = False
        '
        'OrdersTestToolStripMenuItem
        '
        Me.OrdersTestToolStripMenuItem.Enabled = False
        Me.OrdersTestToolStripMenuItem.Name = "OrdersTestToolStripMenuItem"
        Me.OrdersTestToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.OrdersTestToolStripMenuItem.Text = "Orders Test"
        '
        'DBTestToolStripMenuItem
        '
        Me.DBTestToolStripMenuItem.Enabled = False
        Me.DBTestToolStripMenuItem.Name = "DBTestToolStripMenuItem"
        Me.DBTestToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.DBTestToolStripMenuItem.Text = "DB Test"
        '
        'HashTestToolStripMenuItem
        '
        Me.HashTestToolStripMenuItem.Name = "HashTestToolStripMenuItem"
        Me.HashTestToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.HashTestToolStripMenuItem.Text = "Hash Test"
        '
        'VirtualCustomerTestToolStripMenuItem
        '
        Me.VirtualCustomerTestToolStripMenuItem.Name = "VirtualCustomerTestToolStripMenuItem"
        Me.VirtualCustomerTestToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.VirtualCustomerTestToolStripMenuItem.Text = "&Virtual Customer Test"
        '
        'InstallerTestToolStripMenuItem
        '
        Me.InstallerTestToolStripMenuItem.Name = "InstallerTestToolStripMenuItem"
        Me.InstallerTestToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InstallerTestToolStripMenuItem.Text = "&Installer Test"
        '
        'MutexTestToolStripMenuItem
        '
        Me.MutexTestToolStripMenuItem.Name = "MutexTestToolStripMenuItem"
        Me.MutexTestToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.MutexTestToolStripMenuItem.Text = "Mutex Test"
        '
        'ButtonTestToolStripMenuItem
        '
        Me.ButtonTestToolStripMenuItem.Name = "ButtonTestToolStripMenuItem"
        Me.ButtonTestToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ButtonTestToolStripMenuItem.Text = "Button Test"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(194, 24)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 532)
        Me.Splitter1.TabIndex = 28
        Me.Splitter1.TabStop = False
        '
        'timPoleDisplayWelcomeDelay
        '
        Me.timPoleDisplayWelcomeDelay.Interval = 9000
        '
        'ilActiveJobsList32
        '
        Me.ilActiveJobsList32.ImageStream = CType(resources.GetObject("ilActiveJobsList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilActiveJobsList32.TransparentColor = System.Drawing.Color.Transparent
        Me.ilActiveJobsList32.Images.SetKeyName(0, "scroll.png")
        Me.ilActiveJobsList32.Images.SetKeyName(1, "package.png")
        '
        'ButtonImageList24
        '
        Me.ButtonImageList24.ImageStream = CType(resources.GetObject("ButtonImageList24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImageList24.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonImageList24.Images.SetKeyName(0, "question.png")
        Me.ButtonImageList24.Images.SetKeyName(1, "cash_flow.png")
        Me.ButtonImageList24.Images.SetKeyName(2, "users.png")
        Me.ButtonImageList24.Images.SetKeyName(3, "package.png")
        Me.ButtonImageList24.Images.SetKeyName(4, "cash_register.png")
        Me.ButtonImageList24.Images.SetKeyName(5, "cubes.png")
        Me.ButtonImageList24.Images.SetKeyName(6, "scroll.png")
        Me.ButtonImageList24.Images.SetKeyName(7, "truck2.png")
        '
        'ButtonImageList48
        '
        Me.ButtonImageList48.ImageStream = CType(resources.GetObject("ButtonImageList48.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImageList48.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonImageList48.Images.SetKeyName(0, "question.png")
        Me.ButtonImageList48.Images.SetKeyName(1, "cash_flow.png")
        Me.ButtonImageList48.Images.SetKeyName(2, "users.png")
        Me.ButtonImageList48.Images.SetKeyName(3, "package.png")
        Me.ButtonImageList48.Images.SetKeyName(4, "cash_register.png")
        Me.ButtonImageList48.Images.SetKeyName(5, "cubes.png")
        Me.ButtonImageList48.Images.SetKeyName(6, "scroll.png")
        Me.ButtonImageList48.Images.SetKeyName(7, "truck2.png")
        '
        'tsmPurchasingReportProductsNeededBySupplier
        '
        Me.tsmPurchasingReportProductsNeededBySupplier.Enabled = False
        Me.tsmPurchasingReportProductsNeededBySupplier.Image = CType(resources.GetObject("tsmPurchasingReportProductsNeededBySupplier.Image"), System.Drawing.Image)
        Me.tsmPurchasingReportProductsNeededBySupplier.Name = "tsmPurchasingReportProductsNeededBySupplier"
        Me.tsmPurchasingReportProductsNeededBySupplier.Size = New System.Drawing.Size(227, 22)
        Me.tsmPurchasingReportProductsNeededBySupplier.Text = "Products Needed &by Supplier"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(888, 578)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnSideBar)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(648, 470)
        Me.Name = "frmMain"
        Me.Text = "Pelviria"
        CType(Me.sbpVersion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpUsername, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnSideBar.ResumeLayout(False)
        Me.pnSideBar.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
