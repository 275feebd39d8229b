' Ends the user's session and handles many of the main window's menu, toolbar and active-jobs list
' commands. Logout optionally asks for confirmation and records a security event. It then closes
' WPF windows and every other open form, clears the stored credentials and re-registers the
' per-user singletons in the IoC container, and finally disables the user-bound menu items and
' buttons until the next login. The active jobs list is filled in two stages: BackgroundWorker1
' builds ListViewItems into the shared _jobsList, and its completion handler moves them into
' lvActiveJobs, where hover underlining and activation reopen or bring forward the matching order
' or purchase window. Most menu handlers show a dialog modally and dispose it, a few keep one
' reusable instance in a field, and CheckVATStatusConfigured gates reports and product import on
' VAT setup.
Imports System.ComponentModel
Imports System.IO
Imports IXTETOR
Imports Pelviria.Classes
Imports Pelviria.Customers
Imports Pelviria.Feedback.Classes
Imports Pelviria.Installation
Imports Pelviria.MessageBus
Imports Pelviria.POS
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.ECommerce
Imports Pelviria.Pro.WPF.Views
Imports Pelviria.Tools
Imports Unity

Partial Public Class frmMain
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

    ''' <summary>
    ''' With PromptUser True the user must confirm unless _logoffWarningShown is already set, and
    ''' answering No returns before any state changes. The steps run in a fixed order: the audit
    ''' record reads gCurrentUser before it is cleared, and forms are closed before credentials are
    ''' wiped.
    ''' </summary>
    Public Sub Logout(ByVal PromptUser As Boolean)
        Dim i As Integer
        Dim objCollection As Object

        If PromptUser Then
            ' When _logoffWarningShown is True the confirmation is skipped even though PromptUser
            ' is True.
            If _logoffWarningShown = False Then
                'INF-720 - if user is logged out but haven't run the log-in dialogue then disable the log-off option and don't prompt user with the "Are you sure?" message.
                If MessageBox.Show("Are you sure you want to log out?", "Confirm Logout", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
        End If

        ' Reset here so that the next prompted logout asks again.
        _logoffWarningShown = False
        ' Any failure while writing the audit record is swallowed, so logout always continues.
        ' This includes the case where gCurrentUser is already Nothing.
        Try
            'Audit logout event
            History.SecurityEvent(gCurrentUser.PelviriaUserId, "User logged out", Global.IXTETOR.History.HistoryEventType.htSecurity, Nothing)
        Catch ex As Exception
        End Try


        ' WPF windows are not in Application.OpenForms, so they are closed through the view
        ' factory before the WinForms loop below.
        IoC.Container.Resolve(Of ViewFactory.IViewFactory)().CloseAllWpfWindows()
        If ECommerceChannelManager IsNot Nothing AndAlso ECommerceChannelManager.IsLoaded Then ECommerceChannelManager.Close()

        'Unload all forms in reverse order, except for main form. Prevent any Report Designers
        'from kicking back and ensure they cleanup without prompting.
        objCollection = Application.OpenForms

        ' The loop walks backwards because closing a form removes it from Application.OpenForms
        ' and shifts the later indices. With three open forms it visits 2, 1 and 0, and each index
        ' is still valid when it is reached.
        For i = objCollection.Count - 1 To 0 Step -1
            ' IsLogout must be set before Close is called on the same designer, because the
            ' designer's closing code runs inside Close.
            If TypeOf objCollection(i) Is frmPelviriaReportDesigner Then
                CType(objCollection(i), frmPelviriaReportDesigner).IsLogout = True
            End If
            ' The main form stays open. Closing it here would end the application instead of
            ' returning to the logged-out state.
            If Not TypeOf objCollection(i) Is frmMain Then
                objCollection(i).Close()
            End If
        Next i

        ' Credentials are cleared only after the forms above have closed, so their closing logic
        ' still runs while the user is signed in.
        Users.Username = String.Empty
        Users.Password = String.Empty
        RenvaTraConnector.credentials = Nothing
        gCurrentUser = Nothing
        ' Zero is the logged-out marker that DoStartupFeedback checks before doing any work.
        Users.PelviriaProLoggedInUserId = 0
        ' The signed-in user's singletons are built anew by the next login, on the server it connects to.
        IoC.Container.RegisterType(Of Pelviria.User.IPelviriaUser, Pelviria.User.PelviriaUser)(New Lifetime.ContainerControlledLifetimeManager())
        ' Registering a mapping again with a new ContainerControlledLifetimeManager replaces the
        ' earlier one. The next Resolve therefore creates a fresh instance instead of returning
        ' the previous user's.
        IoC.Container.RegisterType(Of Pelviria.User.IPermissionCache, Pelviria.User.PermissionCache)(New Lifetime.ContainerControlledLifetimeManager())
        IoC.Container.RegisterType(Of Pelviria.User.IUserSettings, Pelviria.User.UserSettings)(New Lifetime.ContainerControlledLifetimeManager())
        IoC.Container.RegisterType(Of Pelviria.User.IDialogueOptions, Pelviria.User.DialogueOptions)(New Lifetime.ContainerControlledLifetimeManager())

        ' From here the toolbar, menus and side bar are switched to the logged-out state: login
        ' entries are enabled and everything that needs a user is disabled.
        tsbLogout.Enabled = False
        tsbLogin.Enabled = True
        LoginToolStripMenuItem.Enabled = True
        LogoutToolStripMenuItem.Enabled = False
        CheckForUpdatesToolStripMenuItem.Enabled = False
        RatePelviriaProToolStripMenuItem.Enabled = False
        sbpUsername.Text = "Logged out"
        tsbRefreshJobsList.Enabled = False

        DebugToolStripMenuItem.Enabled = False
        PelviriaECommerceManagerToolStripMenuItem.Enabled = False
        ManageUsersToolStripMenuItem.Enabled = False
        ChangeYourPasswordToolStripMenuItem.Enabled = False
        RepublishAllProductsToWebsiteToolStripMenuItem.Enabled = False
        PriceCheckerToolStripMenuItem1.Enabled = False
        KnowledgeBaseToolStripMenuItem.Enabled = False
        CustomersToolStripMenuItem.Enabled = False
        OrdersToolStripMenuItem.Enabled = False
        SuppliersToolStripMenuItem.Enabled = False
        StockToolStripMenuItem.Enabled = False

        tsmProductReport.Enabled = False
        tsmProductReportStockTake.Enabled = False
        tsmProductReportTotalValueOfStock.Enabled = False
        tsmProductReportRetailPriceList.Enabled = False
        tsmProductReportTradePriceList.Enabled = False

        ' This item is hidden rather than disabled, unlike the items around it.
        AndSosMyWifeToolStripMenuItem.Visible = False

        ' Cleared so that text gathered in this session does not carry over into the next one.
        _MagicWordSoFar = String.Empty

        btnKB.Enabled = False
        btnCustomers.Enabled = False
        btnOrders.Enabled = False
        btnPOS.Enabled = False
        btnPurchases.Enabled = False
        btnStock.Enabled = False
        btnSuppliers.Enabled = False

        ' The hover reference is dropped together with the items, so MouseMove and MouseLeave do
        ' not restyle an item that is no longer in the list.
        lvActiveJobs.Items.Clear()
        _PrevListViewItemMousedOver = Nothing

        ReportsToolStripMenuItem.Enabled = False
        LabelManagerToolStripMenuItem.Enabled = False
        BulkInvoicingToolStripMenuItem.Enabled = False
        BulkInvoicingToolStripMenuItem1.Enabled = False
        BulkCustomerStatementsToolStripMenuItem.Enabled = False

        tsmFinanceReport.Enabled = False
        tsmFinanceReportWhoOwesYouMoney.Enabled = False
        tsmFinanceReportWhoYouOweMoney.Enabled = False
        tsmFinanceReportCustomerStatements.Enabled = False
        tsmFinanceReportEndOfDayZ.Enabled = False
        tsmFinanceReportPaymentsReceived.Enabled = False
        tsmFinanceReportPaymentsReceivedByTill.Enabled = False
        tsmFinanceReportPaymentsReceivedByCustomer.Enabled = False
        tsmFinanceReportPurchases.Enabled = False
        tsmFinanceReportSales.Enabled = False
        tsmFinanceReportSalesChart.Enabled = False
        tsmFinanceReportSalesByProductCategory.Enabled = False
        tsmFinanceReportSalesBySupplier.Enabled = False
        tsmFinanceReportTradeSales.Enabled = False
        tsmFinanceReportProfitLoss.Enabled = False
        tsmProductionReport.Enabled = False
        tsmFinanceReportLoyaltyPoints.Enabled = False

        OptionsToolStripMenuItem.Enabled = False
        VATSettingsToolStripMenuItem.Enabled = False

        PurchasesToolStripMenuItem.Enabled = False

        tsmPurchasingReport.Enabled = False
        tsmPurchasingReportProductsNeededForOrders.Enabled = False
        tsmPurchasingReportProductsNeededForStock.Enabled = False
        tsmPurchasingReportProductsNeededBySupplier.Enabled = False

        ReportABugToolStripMenuItem.Enabled = False
        PelviriaSupportForumsToolStripMenuItem.Enabled = False
        BackupDatabaseToolStripMenuItem.Enabled = False
        RestoreDatabaseToolStripMenuItem.Enabled = False
        ViewHistoryToolStripMenuItem.Enabled = False
        ExportProductsToolStripMenuItem.Enabled = False
        ExportCustomersToolStripMenuItem.Enabled = False
        ExportSalesToolStripMenuItem.Enabled = False
        ExportPurchasesToolStripMenuItem1.Enabled = False
        ImportProductsToolStripMenuItem.Enabled = False
        ImportCustomersToolStripMenuItem1.Enabled = False
        ExportAllTransactionsToolStripMenuItem.Enabled = False

        AccountsToolStripMenuItem.Enabled = False
        ViewCashBookToolStripMenuItem.Enabled = False
        TransferMoneyToolStripMenuItem.Enabled = False
        ViewAccountsToolStripMenuItem.Enabled = False
        ReconciliationsToolStripMenuItem.Enabled = False
        VATReturnsToolStripMenuItem.Enabled = False
        VATAdjustmentToolStripMenuItem.Enabled = False

        BulkInvoicingToolStripMenuItem.Enabled = False
        BulkInvoicingToolStripMenuItem1.Enabled = False
        BulkCustomerStatementsToolStripMenuItem.Enabled = False

        btnAccounts.Enabled = False
        TaskSchedulerToolStripMenuItem.Enabled = False

        ' PosForm may already have been closed by the loop above. Any exception from closing it
        ' again is ignored.
        Try
            If PosForm IsNot Nothing Then
                PosForm.Close()
            End If
        Catch ex As Exception

        End Try

        ' The eBay manager singleton is released last, after every window that might use it has
        ' closed.
        EbayClassManager.GetInstance.DisposeOf()
    End Sub

#Region " Active Jobs ListView "
    ''' <summary>
    ''' Each click on any column flips the direction between ascending and descending. The clicked
    ''' column is ignored because ListView.Sorting orders items by their text only.
    ''' </summary>
    Private Sub lvActiveJobs_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lvActiveJobs.ColumnClick
        lvActiveJobs.Sorting = CType(IIf(lvActiveJobs.Sorting = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending), SortOrder)
    End Sub

    ''' <summary>
    ''' Only the first selected item is used. Its Tag holds an ActiveJobsListItem, and any ItemType
    ''' other than "PURCHASE" is handled as an order. An already open window for that job is reused;
    ''' otherwise a new one is opened in edit mode.
    ''' </summary>
    Private Sub lvActiveJobs_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles lvActiveJobs.ItemActivate
        If lvActiveJobs.SelectedItems.Count <> 0 Then
            If CType(lvActiveJobs.SelectedItems(0).Tag, ActiveJobsListItem).ItemType = "PURCHASE" Then
                For Each ownedForm As Form In Me.OwnedForms
                    If ownedForm.Text.Contains("Purchase") And ownedForm.Text.Contains(CType(lvActiveJobs.SelectedItems(0).Tag, ActiveJobsListItem).ItemNo) Then
                        ' A minimised window is restored first, because BringToFront alone would
                        ' leave it minimised.
                        If ownedForm.WindowState = FormWindowState.Minimized Then
                            ownedForm.WindowState = FormWindowState.Normal
                        End If
                        ownedForm.BringToFront()
                        ' Leaving here keeps a job from getting a second window when one is
                        ' already open.
                        Exit Sub
                    End If
                Next ownedForm

                ' The form is owned by this window, so it appears in OwnedForms and the search
                ' above finds it on the next activation.
                Dim frmPurc As New PurchaseForm
                frmPurc.PurchaseNo = CType(lvActiveJobs.SelectedItems(0).Tag, ActiveJobsListItem).ItemNo
                frmPurc.Reason = FormCreateReasons.fcrEdit
                frmPurc.Owner = Me
                frmPurc.Show()
            Else ' ActiveJobsListItem.ItemType = "ORDER"
                For Each ownedForm As Form In Me.OwnedForms
                    ' Order windows are matched by the number as a whole, not inside a longer
                    ' number. For ItemNo 12 the pattern is (?<!\d)12(?!\d), which matches "Order
                    ' 12" but not "Order 123" or "Order 512". Regex.Escape makes every character
                    ' of the number match literally.
                    If ownedForm.Text.Contains("Order") AndAlso System.Text.RegularExpressions.Regex.IsMatch(ownedForm.Text, "(?<!\d)" & System.Text.RegularExpressions.Regex.Escape(CStr(CType(lvActiveJobs.SelectedItems(0).Tag, ActiveJobsListItem).ItemNo)) & "(?!\d)") Then
                        If ownedForm.WindowState = FormWindowState.Minimized Then
                            ownedForm.WindowState = FormWindowState.Normal
                        End If
                        ownedForm.BringToFront()
                        Exit Sub
                    End If
                Next ownedForm

                ' Opened the same way as a purchase: edit mode and owned by this window, so the
                ' search above finds it next time.
                Dim frmOrd As New OrderForm
                frmOrd.OrderNo = CType(lvActiveJobs.SelectedItems(0).Tag, ActiveJobsListItem).ItemNo
                frmOrd.FormCreateReason = FormCreateReasons.fcrEdit
                frmOrd.Owner = Me
                frmOrd.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the pointer leaves the list, the last hovered item loses its underline and the cursor
    ''' goes back to the default.
    ''' </summary>
    Private Sub lvActiveJobs_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lvActiveJobs.MouseLeave
        If _PrevListViewItemMousedOver IsNot Nothing Then
            If _PrevListViewItemMousedOver.Font.Underline = True Then
                Dim newFont As New Font(_PrevListViewItemMousedOver.Font, FontStyle.Regular)
                _PrevListViewItemMousedOver.Font = newFont
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Emulates link-style hovering. The previous item loses its underline when the pointer moves
    ''' to an item with a different ItemNo or onto empty space, and the item under the pointer is
    ''' then underlined. Any exception, such as a Tag that is not an ActiveJobsListItem, is
    ''' swallowed so mouse movement never raises an error.
    ''' </summary>
    Private Sub lvActiveJobs_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvActiveJobs.MouseMove
        Try
            If _PrevListViewItemMousedOver IsNot Nothing Then
                If lvActiveJobs.GetItemAt(e.X, e.Y) IsNot Nothing Then
                    If CType(_PrevListViewItemMousedOver.Tag, ActiveJobsListItem).ItemNo <> CType(lvActiveJobs.GetItemAt(e.X, e.Y).Tag, ActiveJobsListItem).ItemNo Then
                        If _PrevListViewItemMousedOver.Font.Underline = True Then
                            Dim newFont As New Font(_PrevListViewItemMousedOver.Font, FontStyle.Regular)
                            _PrevListViewItemMousedOver.Font = newFont
                            ' The hand cursor is set only when the pointer moves from one
                            ' underlined item to a different item.
                            Me.Cursor = Cursors.Hand
                        End If
                    End If
                ElseIf _PrevListViewItemMousedOver.Font.Underline = True Then
                    _PrevListViewItemMousedOver.Font = New Font(_PrevListViewItemMousedOver.Font, FontStyle.Regular)
                End If
            End If

            ' GetItemAt returns Nothing over empty space, which clears the hover reference.
            _PrevListViewItemMousedOver = lvActiveJobs.GetItemAt(e.X, e.Y)

            If _PrevListViewItemMousedOver IsNot Nothing Then
                ' A new Font is created only when the style actually changes, not on every mouse
                ' move.
                If _PrevListViewItemMousedOver.Font.Underline = False Then
                    Dim newFont As New Font(_PrevListViewItemMousedOver.Font, FontStyle.Underline)
                    _PrevListViewItemMousedOver.Font = newFont
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Always asks for confirmation, subject to _logoffWarningShown.
    ''' </summary>
    Private Sub LogoutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LogoutToolStripMenuItem.Click
        Logout(True)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' The view factory returns a WPF Window, which is shown modally.
        Dim viewAbout = IoC.Container.Resolve(Of ViewFactory.IViewFactory)().CreateAboutView()
        CType(viewAbout, System.Windows.Window).ShowDialog()
    End Sub

    Private Sub ManageUsersToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ManageUsersToolStripMenuItem.Click
        ' Forms shown with ShowDialog are not disposed when they close, so these handlers dispose
        ' them explicitly afterwards.
        Dim frmUserManager As New frmManageUsers

        frmUserManager.ShowDialog()
        frmUserManager.Dispose()

    End Sub

    Private Sub ViewCustomersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewCustomersToolStripMenuItem.Click
        ShowCustomersForm()
    End Sub

    Private Sub ViewStockToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewStockToolStripMenuItem.Click
        ShowStockForm()
    End Sub

    Private Sub ViewSuppliersToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles ViewSuppliersToolStripMenuItem.Click
        ShowSuppliers()
    End Sub

    ''' <summary>
    ''' The chosen dates are read after the dialog closes and before it is disposed. Cancel disposes
    ''' the dialog and returns without reading them.
    ''' </summary>
    Private Sub RecordOfSalesToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As EventArgs)
        Dim frmDates As New frmPickSalesReportDates
        Dim dtStart As Date
        Dim dtEnd As Date

        If frmDates.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            frmDates.Dispose()
            Exit Sub

        End If

        dtStart = frmDates.StartDate
        dtEnd = frmDates.EndDate

        frmDates.Dispose()
    End Sub

    Private Sub ManagementReportsToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Same confirmed logout as the Logout menu item.
    ''' </summary>
    Private Sub tsbLogout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbLogout.Click
        Logout(True)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ViewKnowledgebaseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewKnowledgebaseToolStripMenuItem.Click
        ShowKnowledgebase()
    End Sub

    Private Sub ManufacturersToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ManufacturersToolStripMenuItem1.Click
        Dim viewManufacturers As Form
        ' The view is cast to a WinForms Form, so CreateManufacturersView has to return one or
        ' this line throws InvalidCastException.
        viewManufacturers = CType(IoC.Container.Resolve(Of ViewFactory.IViewFactory)().CreateManufacturersView(), Form)
        viewManufacturers.ShowDialog()
    End Sub

    Private Sub ViewOrdersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewOrdersToolStripMenuItem.Click
        ShowOrders()
    End Sub

    Private Sub ReportABugToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReportABugToolStripMenuItem.Click
        Try
            ' Process.Start with a URL opens it in the system's default handler. Any failure is
            ' shown to the user as a message.
            System.Diagnostics.Process.Start(Config.BugReportURL)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Records this client's folder, product type and version with the installation registrations.
    ''' Errors are ignored so that registration problems never affect the caller.
    ''' </summary>
    Private Sub RegisterInstallationData()
        Try
            Dim Installations = New Installation.Registrations(False)
            Dim Registration = New RegistrationData
            ' GetDirectoryName returns the folder without a trailing separator, so one is appended
            ' here.
            Registration.Path = Path.GetDirectoryName(Application.ExecutablePath) & "\"
            Registration.ProductType = RegistrationData.ProductTypes.PelviriaProClient
            Registration.Version = GetClientVersionString()
            Installations.AddRegistrationData(Registration)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives the feedback coordinator the server licence status when the program starts. Nothing is
    ''' sent while logged out, and errors are only traced, never shown to the user.
    ''' </summary>
    Private Sub DoStartupFeedback()
        Try

            ' Check we are not dealing with a logged out system, with no senstive data composed
            If Users.PelviriaProLoggedInUserId = 0 Then Exit Sub

            ' Resolve access to the feedback coorindator and the config
            Dim feedbackCoordiantor As IFeedbackCoordinator = Nothing
            ' Both services are resolved on every call and are not cached in fields.
            Dim configDynamic As IXTETOR.DAL.Interfaces.IConfigDynamic = Nothing

            feedbackCoordiantor = IoC.Container.Resolve(Of IFeedbackCoordinator)()
            configDynamic = IoC.Container.Resolve(Of IXTETOR.DAL.Interfaces.IConfigDynamic)()

            ' Pass the server licence status to the feedback processor for evaluation
            feedbackCoordiantor.ProcessPelviriaStartupFeedback(configDynamic.ServerLicenseStatus())

        Catch ex As Exception

            ' We can handle silently
            Trace.TraceError($"{NameOf(frmMain)}.{NameOf(DoStartupFeedback)}() - EXCEPTION: {IXTETOR.Exceptions.ToString(ex)}")
        End Try

    End Sub

    ''' <summary>
    ''' Does the same work as DoStartupFeedback at closing time, but without the logged-in check, so
    ''' it also runs when no user is signed in.
    ''' </summary>
    Private Sub DoClosingFeedback()

        Try

            ' Resolve access to the feedback coorindator and the config
            Dim feedbackCoordiantor As IFeedbackCoordinator = Nothing
            Dim configDynamic As IXTETOR.DAL.Interfaces.IConfigDynamic = Nothing

            feedbackCoordiantor = IoC.Container.Resolve(Of IFeedbackCoordinator)()
            configDynamic = IoC.Container.Resolve(Of IXTETOR.DAL.Interfaces.IConfigDynamic)()

            ' Pass the server licence status to the feedback processor for evaluation
            feedbackCoordiantor.ProcessPelviriaClosingFeedback(configDynamic.ServerLicenseStatus())

        Catch ex As Exception

            ' We can handle silently
            Trace.TraceError($"{NameOf(frmMain)}.{NameOf(DoClosingFeedback)}() - EXCEPTION: {IXTETOR.Exceptions.ToString(ex)}")

        End Try

    End Sub

    ''' <summary>
    ''' Visibility and Enabled both follow the finance setting, so the menu is hidden and unusable
    ''' when accounts are turned off.
    ''' </summary>
    Private Sub CheckAccountMenuAccess()
        'Disable account functionality
        'if the setting is not enabled. Bug Id: EAS-802.
        AccountsToolStripMenuItem.Visible = Config.Finance.AccountsEnabled
        AccountsToolStripMenuItem.Enabled = Config.Finance.AccountsEnabled
    End Sub

    ''' <summary>
    ''' Opens a password reset for the signed-in user. gCurrentUser is Nothing after Logout, which
    ''' is why Logout disables this menu item.
    ''' </summary>
    Private Sub ChangeYourPasswordToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChangeYourPasswordToolStripMenuItem.Click
        Dim frmPassword As New frmPasswordReset
        frmPassword.Owner = Me
        frmPassword.UserId = gCurrentUser.PelviriaUserId

        If frmPassword.ShowDialog = Windows.Forms.DialogResult.OK Then
            MessageBox.Show("Your password has been changed.", "Change Password", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        frmPassword.Dispose()
    End Sub

    Private Sub VirtualCustomerTestToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles VirtualCustomerTestToolStripMenuItem.Click
        ' Shown modelessly, with no owner and no disposal.
        Dim VCTest As New Customers.CustomersMainForm
        VCTest.Show()

    End Sub

    Private Sub InstallerTestToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InstallerTestToolStripMenuItem.Click
    End Sub

    Private Sub AndSosMyWifeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AndSosMyWifeToolStripMenuItem.Click
        ' Keeps one settings window. A new one is created only when none exists or the previous
        ' one was closed, since a closed modeless form is disposed.
        If ConfigForm Is Nothing OrElse ConfigForm.IsDisposed Then
            ConfigForm = New frmConfig
            ConfigForm.Owner = Me
        End If
        ConfigForm.Show()
        ConfigForm.BringToFront()

    End Sub

    Private Sub BackupDatabaseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BackupDatabaseToolStripMenuItem.Click
        ' The field is reused, but the form is disposed after every ShowDialog. As a result
        ' IsDisposed is True the next time and a new form is created.
        If BackupRestoreDatabase Is Nothing OrElse BackupRestoreDatabase.IsDisposed Then
            BackupRestoreDatabase = New frmBackupDatabase
        End If
        BackupRestoreDatabase.BringToFront()
        BackupRestoreDatabase.ShowDialog()
        BackupRestoreDatabase.Dispose()
    End Sub

    Private Sub RestoreDatabaseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RestoreDatabaseToolStripMenuItem.Click
        ' Only shows information. No restore is performed from the client.
        PelviriaDlg.Show("The Pelviria database can be restored from a backup using the Pelviria Server Manager on the Pelviria Server computer.", "Restore Pelviria", MessageBoxButtons.OK, MessageBoxIcon.Information, "Restore Pelviria database", False, False)
    End Sub

    Private Sub tsbMinimise_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbMinimise.Click
        ' The side bar widths of 54 and 194 are scaled for DPI. At gScreenScaling 1.5 they become
        ' 81 and 291 pixels.
        pnSideBar.Width = CInt(54 * gScreenScaling)
        tsbMinimise.Visible = False
        tsbRestore.Visible = True
    End Sub

    Private Sub tsbRestore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbRestore.Click
        pnSideBar.Width = CInt(194 * gScreenScaling)
        tsbMinimise.Visible = True
        tsbRestore.Visible = False
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub


    ''' <summary>
    ''' Returns True when VAT is configured. Otherwise it shows the VAT status prompt and returns
    ''' False, even if the prompt has just completed the setup, so the caller stops and the user has
    ''' to try again.
    ''' </summary>
    Public Function CheckVATStatusConfigured() As Boolean
        If Not Config.Finance.IsVatConfigured Then

            Dim VATQuestionAnswerForm = New frmPromptForCompanyVATStatus
            VATQuestionAnswerForm.ShowDialog()
            VATQuestionAnswerForm.Dispose()

            Return False

        End If
        Return True
    End Function


    Private Sub VATSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VATSettingsToolStripMenuItem.Click
        Dim VATOptionsForm = New VatOptions
        VATOptionsForm.ShowDialog()
        VATOptionsForm.Dispose()
    End Sub

    ''' <summary>
    ''' MouseDown fires before the menu opens, so the VAT prompt appears first. The result is
    ''' ignored, and nothing here stops the menu from opening.
    ''' </summary>
    Private Sub ReportsToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ReportsToolStripMenuItem.MouseDown
        CheckVATStatusConfigured()
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptionsToolStripMenuItem.Click
        Dim OptionForm As New OptionsForm
        OptionForm.ShowDialog()
        OptionForm.Dispose()
    End Sub

    Private Sub EndUserLicenseAgreementToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EndUserLicenseAgreementToolStripMenuItem.Click
        Dim EULAForm As New frmEULA
        EULAForm.ShowDialog()
        EULAForm.Dispose()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and only builds ListViewItems into _jobsList. lvActiveJobs itself
    ''' is never touched here. The shared list is cleared first so that repeated runs do not add to
    ''' old results. If an error occurs, whatever was built up to that point is kept.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Try
            _jobsList.Clear()

            Dim activeOrderPurchaseJobList As List(Of IXTETOR.Orders.ActiveJobData)
            activeOrderPurchaseJobList = IXTETOR.Orders.ActiveJobsList(gCurrentUser.PelviriaUserId)

            For Each activeOrderPuchaseJob As IXTETOR.Orders.ActiveJobData In activeOrderPurchaseJobList

                Dim jobTitle As String = String.Empty

                Dim lvi As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem
                Dim aijli As ActiveJobsListItem = New ActiveJobsListItem
                aijli.ItemNo = activeOrderPuchaseJob.ItemId
                aijli.ItemType = activeOrderPuchaseJob.ItemType

                ' The leading space pads the text away from the icon, and the tooltip shows the
                ' same text.
                lvi.Text = " " + activeOrderPuchaseJob.Description
                lvi.ToolTipText = lvi.Text
                lvi.Tag = aijli
                ' With this False, sub-items keep their own style instead of taking the item's
                ' colour.
                lvi.UseItemStyleForSubItems = False

                ' Purchases are shown green with image 1. Everything else is shown blue with image
                ' 0.
                If aijli.ItemType = "PURCHASE" Then
                    lvi.ForeColor = Color.FromArgb(0, 120, 0)
                    lvi.ImageIndex = 1
                Else
                    lvi.ForeColor = Color.FromArgb(0, 120, 210)
                    lvi.ImageIndex = 0
                End If

                _jobsList.Add(lvi)
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' RunWorkerCompleted is raised on the thread that started the worker, so the list control is
    ''' updated here rather than in DoWork. The items are copied from _jobsList into the control.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted1(sender As Object, e As ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Dim lvi As ListViewItem
        Dim enuJobsList As IEnumerator

        Try
            lvActiveJobs.Items.Clear()

            enuJobsList = _jobsList.GetEnumerator()

            While enuJobsList.MoveNext()
                lvi = CType(enuJobsList.Current, ListViewItem)
                lvActiveJobs.Items.Add(lvi)
            End While

            'Jobscount = 0 adjust widths differently.
            If _jobsList.Count = 0 Then
                ' With no jobs there is no content to size against, so the column fills the list
                ' less a scaled margin. A list 300 pixels wide at scaling 1.0 gives 290.
                lvActiveJobs.Columns(0).Width = CInt(lvActiveJobs.Width - 10 * gScreenScaling)
            Else
                lvActiveJobs.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub ViewHistoryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewHistoryToolStripMenuItem.Click

        ' Without the ALLOW_USER_HISTORY permission the click does nothing and shows no message.
        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_HISTORY") Then

            If HistoryForm Is Nothing OrElse HistoryForm.IsDisposed Then
                HistoryForm = New frmViewHistory
                HistoryForm.Owner = Me
            End If

            HistoryForm.Show()
            HistoryForm.BringToFront()
        End If
    End Sub

#Region "Export Data"
    Private Sub ExportCustomersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportCustomersToolStripMenuItem.Click

        ' gCustomersPresent is checked before the save dialog, so an empty export never asks for a
        ' file.
        If gCustomersPresent = False Then
            MessageBox.Show("There are no customers to export", "Export Unsuccessful", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        SaveExportDialog.DefaultExt = "csv"
        SaveExportDialog.Filter = "CSV files (*.csv)|*.csv;"

        If SaveExportDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Try
                Me.Cursor = Cursors.WaitCursor
                ' Declared as Object, so DoExport is bound late and resolved at run time.
                Dim ExportCustomers As Object = New Pro.WPF.Customers.ExportCustomers(SaveExportDialog.FileName)
                ExportCustomers.DoExport()
                Me.Cursor = Cursors.Default
                MessageBox.Show("Customers have been exported successfully", "Export Successful", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ' The cursor is restored on both the success and the error path.
                Me.Cursor = Cursors.Default
                MessageBox.Show("Error exporting customers" & vbCrLf & ex.Message, "Error Exporting", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

#End Region


    ''' <summary>
    ''' The Finally block restores the cursor even when ShowPurchases throws and the exception is
    ''' passed on.
    ''' </summary>
    Private Sub btnPurchaseOrders_ButtonClick() Handles btnPurchases.ButtonClick
        Try
            Me.Cursor = Cursors.WaitCursor
            ShowPurchases()
        Catch ex As Exception
            Throw
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub tsmFinanceReportCustomerStatements_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportCustomerStatements.Click

        Try

            LoadBulkCustomerStatements()

        Catch ex As Exception

            ' ex.ToString includes the stack trace as well as the message.
            MessageBox.Show("Failed to load Customer Statements." & vbCrLf & vbCrLf & ex.ToString, "Customer Statements", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub ViewPurchasesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewPurchasesToolStripMenuItem.Click
        ShowPurchases()
    End Sub

    Private Sub frmMain_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' Guards against SizeChanged being raised before StatusBar1 exists.
        If StatusBar1 Is Nothing Then Exit Sub

        ' The sizing grip is hidden while the form is maximised, since the window cannot be
        ' resized by dragging in that state.
        If Me.WindowState = FormWindowState.Maximized Then

            StatusBar1.SizingGrip = False

        Else

            StatusBar1.SizingGrip = True

        End If
    End Sub

    Private Sub CustomersToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ImportCustomersToolStripMenuItem1.Click
        Dim iform = New Customers.ImportCustomersForm
        iform.ShowDialog()
        iform.Dispose()
    End Sub

    Private Sub PurchasesToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExportPurchasesToolStripMenuItem1.Click
        Dim e_form = New Accounts.Export.ExportPurchases()
        e_form.ShowDialog()
        e_form.Dispose()
    End Sub

    Private Sub SalesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportSalesToolStripMenuItem.Click
        Dim e_form = New Accounts.Export.ExportSales()
        e_form.ShowDialog()
        e_form.Dispose()
    End Sub

    Private Sub ProductsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportProductsToolStripMenuItem.Click

        ' VAT must be configured before products can be imported. The prompt comes from
        ' CheckVATStatusConfigured.
        If CheckVATStatusConfigured() = False Then
            Exit Sub
        End If

        ' The manufacturer and supplier counts are read once and reused below. The category counts
        ' are queried again where they are needed.
        Dim ManufacturersCount As Integer = IXTETOR.Manufacturers.Count
        Dim SuppliersCount As Integer = IXTETOR.Suppliers.Count

        'If this is true then this is a first time user.
        If IXTETOR.Products.Categories.Count = 0 OrElse ManufacturersCount = 0 OrElse IXTETOR.Products.Categories.Subcategories.Count = 0 OrElse SuppliersCount = 0 Then

            Dim FirstTimeUserForm = New frmFirstTimeUserHelper
            FirstTimeUserForm.ManufacturersEntered = ManufacturersCount > 0
            FirstTimeUserForm.SuppliersEntered = SuppliersCount > 0
            FirstTimeUserForm.ProductCategoriesEntered = IXTETOR.Products.Categories.Count > 0
            FirstTimeUserForm.ProductSubCategoriesEntered = IXTETOR.Products.Categories.Subcategories.Count > 0
            FirstTimeUserForm.FormCreateReason = frmFirstTimeUserHelper.FormCreateReasons.fcrImportProducts
            FirstTimeUserForm.ShowDialog()
            FirstTimeUserForm.Dispose()
            Exit Sub
        Else

            Dim oForm = New frmImportProducts
            oForm.ShowDialog()
            oForm.Dispose()
        End If
    End Sub
End Class
