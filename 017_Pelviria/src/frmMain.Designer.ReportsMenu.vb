Partial Class frmMain
    Inherits Classes.DpiAwareForm

    ''' <summary>
    ''' Each WithEvents field lets methods in frmMain attach to its control's events through Handles
    ''' clauses. Assigning a new object to the field moves those handlers from the old object to the
    ''' new one. Setting the field to Nothing detaches them. Friend makes the field reachable
    ''' anywhere in the assembly.
    ''' </summary>
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents TaskSchedulerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportAllTransactionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PelviriaSupportForumsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' The BackgroundWorker's DoWork handler runs on a thread-pool thread, so it must not touch
    ''' menu items or other controls directly. Calling RunWorkerAsync while the worker is still busy
    ''' throws InvalidOperationException, so callers should check IsBusy first.
    ''' </summary>
    Friend WithEvents bgwUpdateCheck As System.ComponentModel.BackgroundWorker
    Friend WithEvents ProductLocationsToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Although it is named like a menu item, this field is typed ToolStripSeparator, and code that
    ''' walks the menu items should expect that type. ToolStripMenuItem22 is the same.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem21 As ToolStripSeparator
    Friend WithEvents ExportProductsToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' This timer is declared WithEvents, so a Handles clause in frmMain can react to its ticks.
    ''' Any delay comes from its interval and whether it is enabled, which are set elsewhere in the
    ''' form.
    ''' </summary>
    Friend WithEvents timPoleDisplayWelcomeDelay As Timer
    Friend WithEvents BulkInvoicingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LabelManagerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As ToolStripSeparator
    Friend WithEvents ViewOnlineHelpmoreUpToDateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents tsmFinanceReport As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportSales As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportWhoOwesYouMoney As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportWhoYouOweMoney As ToolStripMenuItem
    ''' <summary>
    ''' Separators raise no menu clicks. Declaring them WithEvents only matters if some handler
    ''' names them.
    ''' </summary>
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents tsmFinanceReportPaymentsReceived As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportPaymentsReceivedByTill As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportPaymentsReceivedByCustomer As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents tsmFinanceReportSalesByProductCategory As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportEndOfDayZ As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportSalesBySupplier As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents tsmFinanceReportPurchases As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportTradeSales As ToolStripMenuItem
    Friend WithEvents tsmFinanceReportProfitLoss As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents tsmProductReport As ToolStripMenuItem
    Friend WithEvents tsmProductReportStockTake As ToolStripMenuItem
    Friend WithEvents tsmProductReportTotalValueOfStock As ToolStripMenuItem
    Friend WithEvents tsmProductReportRetailPriceList As ToolStripMenuItem
    Friend WithEvents tsmProductReportTradePriceList As ToolStripMenuItem
    Friend WithEvents tsmProductionReport As ToolStripMenuItem
    Friend WithEvents tsmProductionReportActiveJobsList As ToolStripMenuItem
    Friend WithEvents tsmPurchasingReport As ToolStripMenuItem
    Friend WithEvents tsmPurchasingReportProductsNeededForStock As ToolStripMenuItem
    Friend WithEvents tsmPurchasingReportProductsNeededForOrders As ToolStripMenuItem
End Class
