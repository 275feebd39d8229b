' Signs a user in to a server connection and then prepares the main form for that user. Login
' reuses or obtains a connection, tries automatic login, falls back to a login dialog, and records
' the user both in Globals and in the container's user object. It then enables the session menu
' items and awaits PostLoginInitialisationAsync. That method starts several setup tasks together,
' including ApplyUserPermissionsAsync, which switches items on per granted permission. Choosing
' another server from the child menu warns, logs the current user out, re-ticks the menu and runs
' Login again; Globals.gCurrentConnection and Globals.gCurrentUser are the shared state every step
' reads.
Partial Public Class frmMain
    Inherits Pelviria.Classes.DpiAwareForm
    Implements Pelviria.MessageBus.IMessageBusSubscriber

#Region "Startup and Login Procedures"

    ''' <summary>
    ''' Returns False when no connection can be obtained or the login dialog is cancelled, and True
    ''' once the session UI has been enabled and post-login setup has finished.
    ''' </summary>
    Private Async Function Login() As Task(Of Boolean)
        Me.UseWaitCursor = True
        ' Pumps messages so the wait cursor is painted before the connection lookup and automatic
        ' login run on the UI thread.
        Application.DoEvents()

        Dim User As Pelviria.Pro.WPF.Security.User

        Try

            ' A connection is looked up only when none is held yet, so later calls, such as the
            ' one after a server switch, reuse whatever connection is already set.
            If Globals.gCurrentConnection Is Nothing Then
                Globals.gCurrentConnection = GetConnection()
                ' As at start-up and on a server switch: the server's details, its Guid and the ticked server.
                If Globals.gCurrentConnection IsNot Nothing Then
                    InitialiseServerConnection(Globals.gCurrentConnection)
                    IXTETOR.Config.ServerGuid = Globals.gCurrentConnection.Guid
                    PopulateRenvaTraMenu()
                End If
            End If

            ' GetConnection may leave the connection empty, for example when none is chosen; login
            ' then stops here, and the Finally block still clears the wait cursor.
            If Globals.gCurrentConnection Is Nothing Then
                Return False
            End If

            User = New Pelviria.Pro.WPF.Security.AutoLogin().Login(Globals.gCurrentConnection)

        Finally
            ' Runs on every exit from the Try, including the early Return False and any exception
            ' from automatic login, which still propagates to the caller.
            Me.UseWaitCursor = False

        End Try


        ' When auto-login gives no user, the dialog is the only route left.
        If User Is Nothing Then
            Dim loginForm As New Pelviria.Pro.WPF.Security.frmLogin(Globals.gCurrentConnection)

            ' ShowDialog returns a nullable Boolean, so a dialog closed without a result counts as
            ' False and aborts the login just as Cancel does.
            If Not loginForm.ShowDialog().GetValueOrDefault() Then
                Return False
            End If

            User = loginForm.User

        End If

        If User IsNot Nothing Then
            ' We have succesfully logged into pelviria.pro so we can now set the global login from here

            Globals.gCurrentUser = User

            ' The user object comes from the shared container, so every consumer that resolves it
            ' sees this ID and name; UserId is assigned before LoadSettings, which is given that
            ' ID.
            Dim user1 = Unity.UnityContainerExtensions.Resolve(Of Pelviria.User.IPelviriaUser)(Pelviria.Pro.WPF.IoC.Container)

            user1.UserId = User.PelviriaUserId
            user1.UserName = User.PelviriaUsername
            user1.UserSettings.LoadSettings(user1.UserId)

            ' The IXTETOR layer keeps its own copy of the logged-in ID, separate from
            ' Globals.gCurrentUser and the container user.
            IXTETOR.Users.PelviriaProLoggedInUserId = User.PelviriaUserId

        End If


        Try

            ' A plain form cursor is used from here on, not UseWaitCursor, and the Finally block
            ' restores it even if post-login setup throws.
            Me.Cursor = Cursors.WaitCursor

            tsbLogout.Enabled = True
            tsbLogin.Enabled = False

            LoginToolStripMenuItem.Enabled = False
            LogoutToolStripMenuItem.Enabled = True

            RatePelviriaProToolStripMenuItem.Enabled = True
            CheckForUpdatesToolStripMenuItem.Enabled = True

            If Globals.gCurrentUser IsNot Nothing Then
                ' The status bar is only updated when a user is actually held, so a missing user
                ' leaves its previous text in place.
                sbpUsername.Text = Globals.CapFirstChar(Globals.gCurrentUser.PelviriaUsername) & " logged in"
            End If


            tsbRefreshJobsList.Enabled = True

            'Let's run immutables
            Await PostLoginInitialisationAsync()

        Finally
            Me.Cursor = Cursors.Default

        End Try


        Return True

    End Function

    ''' <summary>
    ''' Loads the permission cache for the current user before any IsGranted call. Items are only
    ''' ever switched on here, never off. Globals.gCurrentUser must already be set, since every
    ''' check reads its PelviriaUserId.
    ''' </summary>
    Private Async Function ApplyUserPermissionsAsync() As Task

        Await IXTETOR.Users.Permissions.LoadUserPermissionsCacheAsync(Globals.gCurrentUser.PelviriaUserId)

        Dim mblnCheck As Boolean

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ACCESS_MANAGEMENT_REPORTS")

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_DEBUG")

        If mblnCheck = True Then
            DebugToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_MANAGEMENT")

        If mblnCheck = True Then
            ManageUsersToolStripMenuItem.Enabled = True
        End If

        ' Password change, the Reports menu, bug reporting and the support forums are enabled for
        ' any logged-in user, with no permission check.
        ChangeYourPasswordToolStripMenuItem.Enabled = True

        ' Prompt user to republish products to updated website.

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_UPLOAD_WEB_UPDATES")

        If mblnCheck = True Then

            ' Republishing needs both the upload permission and at least one entry in the
            ' e-commerce queue; with an empty queue the item stays as it was.
            If IXTETOR.ECommerce.Queues.Count() > 0 Then
                RepublishAllProductsToWebsiteToolStripMenuItem.Enabled = True
            End If

        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_RUN_PRICE_CHECKER")

        If mblnCheck = True Then
            PriceCheckerToolStripMenuItem1.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_KNOWLEDGEBASE")

        If mblnCheck = True Then
            btnKB.Enabled = True
            KnowledgeBaseToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_CUSTOMERS")

        If mblnCheck = True Then
            btnCustomers.Enabled = True
            CustomersToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ORDERS")

        If mblnCheck = True Then
            btnOrders.Enabled = True
            OrdersToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_EPOS")

        If mblnCheck = True Then
            btnPOS.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_PURCHASING")

        If mblnCheck = True Then
            btnPurchases.Enabled = True
            PurchasesToolStripMenuItem.Enabled = True

            tsmPurchasingReport.Enabled = True
            tsmPurchasingReportProductsNeededForOrders.Enabled = True
            tsmPurchasingReportProductsNeededForStock.Enabled = True
            tsmPurchasingReportProductsNeededBySupplier.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_STOCK")

        If mblnCheck = True Then
            btnStock.Enabled = True
            StockToolStripMenuItem.Enabled = True

            tsmProductReport.Enabled = True
            tsmProductReportStockTake.Enabled = True
            tsmProductReportTotalValueOfStock.Enabled = True


            tsmProductReportRetailPriceList.Enabled = True
            tsmProductReportTradePriceList.Enabled = True
        End If

        ' Either the view or the edit permission is enough; Or does not short-circuit, so both
        ' checks always run.
        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PRODUCTS_VIEW_CHANNEL_MANAGER") Or IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_PRODUCTS_EDIT_CHANNEL_MANAGER")

        If mblnCheck = True Then
            PelviriaECommerceManagerToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_SUPPLIERS")

        If mblnCheck = True Then
            btnSuppliers.Enabled = True
            SuppliersToolStripMenuItem.Enabled = True
        End If

        ReportsToolStripMenuItem.Enabled = True

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ACCOUNTS")

        If mblnCheck = True Then

            tsmFinanceReport.Enabled = True


            ' top level items in main menu

            tsmFinanceReportWhoOwesYouMoney.Enabled = True
            tsmFinanceReportWhoYouOweMoney.Enabled = True
            tsmFinanceReportPaymentsReceived.Enabled = True
            tsmFinanceReportPaymentsReceivedByCustomer.Enabled = True
            tsmFinanceReportPurchases.Enabled = True
            tsmFinanceReportSales.Enabled = True

            tsmFinanceReportSalesByProductCategory.Enabled = True
            tsmFinanceReportSalesBySupplier.Enabled = True
            tsmFinanceReportTradeSales.Enabled = True
            tsmFinanceReportProfitLoss.Enabled = True
            tsmFinanceReportCustomerStatements.Enabled = True
            tsmFinanceReportSalesChart.Enabled = True

            ' account menu
            AccountsToolStripMenuItem.Enabled = True
            CheckAccountMenuAccess()
            ViewCashBookToolStripMenuItem.Enabled = True
            TransferMoneyToolStripMenuItem.Enabled = True
            ViewAccountsToolStripMenuItem.Enabled = True
            ReconciliationsToolStripMenuItem.Enabled = True
            VATReturnsToolStripMenuItem.Enabled = True
            VATAdjustmentToolStripMenuItem.Enabled = True

            BulkInvoicingToolStripMenuItem.Enabled = True
            BulkInvoicingToolStripMenuItem1.Enabled = True

            BulkCustomerStatementsToolStripMenuItem.Enabled = True

            tsmFinanceReportLoyaltyPoints.Enabled = True

            btnAccounts.Enabled = True

        End If

        ' 4.4.124
        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_EXPORT_ALL_TRANSACTIONS")

        If mblnCheck = True Then
            ExportAllTransactionsToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_EDIT_REPORTS")

        If mblnCheck = True Then
            LabelManagerToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_END_OF_DAY_REPORT")


        If mblnCheck = True Then
            tsmFinanceReportEndOfDayZ.Enabled = True

            ' PAYMENT_SENSE -> can also control with user setting here.
            If IXTETOR.Config.Finance.PaymentSenseEnabled Then
                ' This item is made visible rather than enabled, and only when the end-of-day
                ' permission and the PaymentSense configuration flag both hold.
                PaymentSenseToolStripMenuItem.Visible = True
            End If

        End If

        ' The till-payments report depends on configuration rather than on a permission; without
        ' till accounts it keeps its state and gets a tooltip giving the reason instead.
        If IXTETOR.Payments.Accounts.IsTillAccounts = True Then
            tsmFinanceReportPaymentsReceivedByTill.Enabled = True
        Else
            tsmFinanceReportPaymentsReceivedByTill.ToolTipText = "No computers with till accounts exist."
        End If

        '.2.	Visibility
        '.2.1.	Options | Application | VAT Settings (tsmOptionsVatSettings)
        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_VAT")

        If mblnCheck = True Then
            VATSettingsToolStripMenuItem.Enabled = True

        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS")

        If mblnCheck = True Then
            OptionsToolStripMenuItem.Enabled = True
        End If

        ReportABugToolStripMenuItem.Enabled = True
        PelviriaSupportForumsToolStripMenuItem.Enabled = True

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_DO_BACKUPS")

        If mblnCheck = True Then
            BackupDatabaseToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_DO_RESTORES")

        If mblnCheck = True Then
            RestoreDatabaseToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_HISTORY")

        If mblnCheck = True Then
            ViewHistoryToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_EXPORT_PRODUCTS")

        If mblnCheck = True Then
            ExportProductsToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_EXPORT_CUSTOMER")

        If mblnCheck = True Then
            ExportCustomersToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_EXPORT_SALES")

        If mblnCheck = True Then
            ExportSalesToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_EXPORT_PURCHASES")

        If mblnCheck = True Then
            ExportPurchasesToolStripMenuItem1.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_IMPORT_PRODUCTS")

        If mblnCheck = True Then
            ImportProductsToolStripMenuItem.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_IMPORT_CUSTOMER")

        If mblnCheck = True Then
            ImportCustomersToolStripMenuItem1.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_REPORTS_PRODUCTION")

        If mblnCheck = True Then
            tsmProductionReport.Enabled = True
            tsmProductionReportActiveJobsList.Enabled = True
        End If

        mblnCheck = IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER")

        If mblnCheck = True Then
            TaskSchedulerToolStripMenuItem.Enabled = True
        End If

    End Function

    ''' <summary>
    ''' The Boolean result is discarded, so a failed or cancelled login leaves the toolbar
    ''' unchanged; as an Async Sub, any exception surfaces on the UI context.
    ''' </summary>
    Private Async Sub tsbLogin_Click(sender As Object, e As EventArgs) Handles tsbLogin.Click
        Await Login()
    End Sub

    ''' <summary>
    ''' Re-runs the same job-list population that post-login setup starts.
    ''' </summary>
    Private Async Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles tsbRefreshJobsList.Click
        Await PopulateActiveJobsListAsync()
    End Sub

    ''' <summary>
    ''' Switches to the server held in the clicked child item's Tag; clicking the server that is
    ''' already ticked does nothing.
    ''' </summary>
    Private Async Sub RenvaTraToolStripChildMenuItem_Click(sender As Object, e As EventArgs)
        Dim menuItem = TryCast(sender, System.Windows.Forms.ToolStripMenuItem)
        If menuItem Is Nothing OrElse menuItem.Checked Then Return

        ' The Tag must hold a Connection; anything else makes CType throw before any state
        ' changes.
        Dim connection = CType(menuItem.Tag, Pelviria.Pro.WPF.Connections.Connection)

        ' The flag stays True for the whole switch, across Logout and Login, and is cleared both
        ' when the user declines and after Login completes.
        _logoffWarningShown = True

        ' The confirmation and logout happen only when a user with a non-zero ID is signed in;
        ' otherwise the switch goes straight to the new connection.
        If Globals.gCurrentUser IsNot Nothing AndAlso Globals.gCurrentUser.PelviriaUserId <> 0 Then


            Dim binWarningReply = Globals.PelviriaDlg.Show("Are you sure you want to connect to the Pelviria Server '" & connection.CompanyName & " - " & connection.CompanyDescription & "'?" &
                   vbNewLine & vbNewLine & "You will be logged out of Pelviria so please ensure you have saved your work first.",
                                                         "Connect to Pelviria Server", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                         "MainFormRenvaTraMenuItem", False, False, "", "")

            If binWarningReply = DialogResult.No Then
                _logoffWarningShown = False
                Return
            End If

            ' Logs out before the connection changes, so the old session ends against the old
            ' server.
            Logout(True)
        End If

        InitialiseServerConnection(connection)

        ' Reads the Guid from the global connection rather than the local one, so it relies on
        ' InitialiseServerConnection having updated Globals.gCurrentConnection.
        IXTETOR.Config.ServerGuid = Globals.gCurrentConnection.Guid

        ' Clears every tick, then ticks each item whose Tag Equals the chosen connection; every
        ' drop-down entry must be a ToolStripMenuItem with a Connection Tag, or the loop throws.
        For Each item As System.Windows.Forms.ToolStripMenuItem In RenvaTraToolStripMenuItem.DropDownItems
            item.Checked = False
            If CType(item.Tag, Pelviria.Pro.WPF.Connections.Connection).Equals(connection) Then
                item.Checked = True
            End If
        Next

        ' Because a connection is now held, Login skips GetConnection and goes straight to
        ' automatic login against the new server.
        Await Login()

        _logoffWarningShown = False
    End Sub

    ''' <summary>
    ''' Starts the setup tasks without awaiting each one, so they interleave on the UI thread while
    ''' the synchronous steps below run. All six are then awaited together, and the first failure
    ''' among them is rethrown to Login.
    ''' </summary>
    Private Async Function PostLoginInitialisationAsync() As Task

        ' immutables
        Pelviria.Pro.WPF.ECommerce.EbayClassManager.GetInstance()

        ' Each call returns a running task kept in a local; the numbering skips t2, and all six
        ' locals go to WhenAll below.
        Dim t1 = MigrateLegacyRegistrySettings()

        Dim t3 = ApplyUserPermissionsAsync()

        Dim t4 = PopulateActiveJobsListAsync()

        Dim t5 = DoVersionCompatibilityChecksAsync()

        Dim t6 = DoTaxLocalisationAsync()

        Dim t7 = LoadImmutableDefaultsAsync()


        ' Runs while the started tasks may still be pending, so the pole display, client and title
        ' may be set up before permissions or defaults have finished loading.
        InitialisePoleDisplay()

        ' setting up global variables that are generated immutably to save querying
        ' database twice.

        Globals.gClient = IXTETOR.Config.BuildClient

        InitialiseTitle()

        ' The order of the tasks here does not matter; WhenAll completes only when all of them
        ' have finished, whichever order they end in.
        Await Threading.Tasks.Task.WhenAll(t7, t1, t4, t3, t5, t6)

    End Function


#End Region


End Class
