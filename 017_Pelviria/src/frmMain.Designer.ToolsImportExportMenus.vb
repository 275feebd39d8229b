Partial Class frmMain
    Inherits Pelviria.Classes.DpiAwareForm

#Region "Controls"
    ''' <summary>
    ''' Because these fields are declared WithEvents, any frmMain method with a Handles clause
    ''' naming one of them is attached when the field is assigned, and assigning a different object
    ''' moves those handlers to the new one. Friend lets other code in the same assembly reach each
    ''' control directly.
    ''' </summary>
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbRefreshJobsList As System.Windows.Forms.ToolStripButton

    Friend WithEvents ViewKnowledgebaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents ViewOrdersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents pnSideBar As Panel
    Friend WithEvents ReportABugToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripSeparator
    ''' <summary>
    ''' StatusBarPanel belongs to the older StatusBar control, not StatusStrip, so these panels
    ''' appear only once added to a StatusBar's Panels collection with ShowPanels set to True.
    ''' </summary>
    Friend WithEvents sbpVersion As StatusBarPanel
    Friend WithEvents sbpDate As StatusBarPanel
    Friend WithEvents ChangeYourPasswordToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VirtualCustomerTestToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InstallerTestToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MutexTestToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents BackupDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RestoreDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsbMinimise As ToolStripButton
    Friend WithEvents tsbRestore As ToolStripButton
    Friend WithEvents AndSosMyWifeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EndUserLicenseAgreementToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so controls must not be touched there. ProgressChanged
    ''' and RunWorkerCompleted return to the UI thread that called RunWorkerAsync, and calling
    ''' RunWorkerAsync again while IsBusy is True throws InvalidOperationException.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripMenuItem13 As ToolStripSeparator
    Friend WithEvents ViewHistoryToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportCustomersToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' A SaveFileDialog only picks a path and writes nothing itself. FileName should be read only
    ''' after ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents SaveExportDialog As SaveFileDialog
    Friend WithEvents ToolStripMenuItem14 As ToolStripSeparator
    Friend WithEvents PurchasesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewPurchasesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewPurchaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportCustomersToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ExportPurchasesToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ExportSalesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportProductsToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Controls refer to ImageList images by index or key, so reordering or removing images shifts
    ''' what any index-based reference shows.
    ''' </summary>
    Friend WithEvents ilActiveJobsList16 As ImageList
    Friend WithEvents AccountsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewCashBookToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TransferMoneyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ViewAccountsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ButtonTestToolStripMenuItem As ToolStripMenuItem
#End Region

End Class
