' Handles the main form's toolbar and menu clicks for accounts, tools, help and reports. Modeless
' windows such as the cashbook, accounts summary, management reports, task scheduler, report
' designer and bulk invoicing are held in form fields and reused. A new instance is built only
' when the field is Nothing or the old window was disposed; the window is then shown and brought
' to the front. One-off dialogs are created, shown modally and disposed inside their handler.
' Report items share one flow: wait cursor, optional date pick, HTML from the IXTETOR Reports
' classes, then ShowWpfReport with a title, help address and page orientation, while a background
' worker checks for updates at most once a day after login.
Imports System.ComponentModel
Imports System.Threading
Imports Pelviria.Accounts
Imports Pelviria.MessageBus
Imports IXTETOR
Imports Unity

Partial Public Class frmMain
    Inherits Classes.DpiAwareForm
    Implements IMessageBusSubscriber

    ''' <summary>
    ''' Toolbar entry to the cashbook; any failure in ShowAccounts reaches the caller instead of
    ''' being reported here.
    ''' </summary>
    Private Sub btnFinance_ButtonClick() Handles btnAccounts.ButtonClick

        Try

            Cursor = Cursors.WaitCursor
            ShowAccounts()


        Catch ex As Exception

            ' A bare Throw keeps the original stack trace, and the Finally block below still
            ' resets the cursor as the exception leaves.
            Throw
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Opens or reuses the single cashbook window, but only when CheckVATStatusConfigured returns
    ''' True; otherwise nothing is shown and no message comes from this method.
    ''' </summary>
    Private Sub ShowAccounts()

        If CheckVATStatusConfigured() Then


            ' Closing a modeless form disposes it while the field still points at it, so the
            ' IsDisposed test is what lets a closed cashbook be reopened instead of failing on
            ' Show.
            If FinanceForm Is Nothing OrElse FinanceForm.IsDisposed Then
                ' Owner set to the main form keeps the cashbook above it and hides or minimises it
                ' together with the main window.
                FinanceForm = New CashbookForm With {
                    .Owner = Me,
                    .UseWaitCursor = True
                }
            End If

            FinanceForm.Show()
            ' Show on a window that is already visible leaves its z-order alone, so BringToFront
            ' is what raises a reused window over the others.
            FinanceForm.BringToFront()

        End If

    End Sub

    ''' <summary>
    ''' Menu path to the same cashbook window as the toolbar button; ShowAccounts makes its own VAT
    ''' check as well.
    ''' </summary>
    Private Sub ViewAccountsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewCashBookToolStripMenuItem.Click
        If CheckVATStatusConfigured() Then
            ShowAccounts()
        End If
    End Sub

    ''' <summary>
    ''' A fresh transfer dialog is built on each click and marked as a new record through
    ''' CreateReason. Forms shown with ShowDialog are hidden, not disposed, when closed, hence the
    ''' explicit Dispose.
    ''' </summary>
    Private Sub TransferMoneyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransferMoneyToolStripMenuItem.Click
        If CheckVATStatusConfigured() Then
            Dim frm As New frmTransfer
            frm.CreateReason = Globals.FormCreateReasons.fcrNew
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Accounts summary window, reused like the cashbook, except that errors are caught here and
    ''' shown with the full exception text.
    ''' </summary>
    Private Sub ViewAccountsToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ViewAccountsToolStripMenuItem.Click

        Try

            Cursor = Cursors.WaitCursor

            ' Leaving through Exit Sub inside the Try still runs the Finally block, so the cursor
            ' is restored when the VAT check fails.
            If Not CheckVATStatusConfigured() Then
                Exit Sub
            End If

            If AccountsForm Is Nothing OrElse AccountsForm.IsDisposed Then
                AccountsForm = New AccountsForm With {
                    .Owner = Me
                }
            End If

            AccountsForm.Show()
            AccountsForm.BringToFront()

        Catch ex As Exception
            MessageBox.Show("Couldn't load Accounts Summary - " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Opens the management reports window only for users granted ALLOW_ACCESS_STOCK; other users
    ''' get no message.
    ''' </summary>
    Private Sub tsmFinanceReportSalesChart_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportSalesChart.Click
        Dim SaleDate As Date?

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_STOCK") Then

            ' A result with no value means no order exists yet, so a notice replaces the window
            ' instead of showing an empty chart.
            SaleDate = Global.IXTETOR.Reports.FirstOrderDate(Nothing)

            If Not SaleDate.HasValue Then
                PelviriaDlg.Show("There are no orders raised in Pelviria." & vbNewLine & vbNewLine &
                                       "Please load this report once you have completed some orders.", "Nothing to Display", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", False, False, "", "")
            Else

                If (ManagementReportsForm Is Nothing OrElse ManagementReportsForm.IsDisposed) Then
                    ManagementReportsForm = New frmManagementReports With {
                        .Owner = Me
                    }
                End If

                ManagementReportsForm.Show()
                ManagementReportsForm.BringToFront()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Task scheduler, gated by ALLOW_ACCESS_TASK_SCHEDULER.
    ''' </summary>
    Private Sub TaskSchedulerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TaskSchedulerToolStripMenuItem.Click
        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER") Then

            If _tasksForm Is Nothing OrElse _tasksForm.IsDisposed Then
                _tasksForm = New frmTasks
                _tasksForm.Owner = Me
            End If
            ' Mode and border style are set on every open, not only at creation, so a reused
            ' window always returns to tsmUnknown and a sizable border whatever it was left with.
            _tasksForm.TaskSchedulerMode = frmTasks.TaskSchedulerModes.tsmUnknown
            _tasksForm.FormBorderStyle = FormBorderStyle.Sizable
            _tasksForm.Show()
            _tasksForm.BringToFront()

        End If
    End Sub

    ''' <summary>
    ''' Modal export dialog, created per click and disposed once it closes.
    ''' </summary>
    Private Sub ExportAllTransactionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAllTransactionsToolStripMenuItem.Click
        Dim frm As New frmExportAllTransactions
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Process.Start with a web address hands it to the shell's default browser; any failure there
    ''' is shown as a plain message.
    ''' </summary>
    Private Sub PelviriaSupportForumsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PelviriaSupportForumsToolStripMenuItem.Click
        Try
            Process.Start("https://www.pelviria.example/forums")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Manual update check; the same dialog the background check opens, but starting at its normal
    ''' first step.
    ''' </summary>
    Private Sub CheckForUpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click

        Dim frm As New frmCheckForUpdates() With {
            .Owner = Me
        }

        frm.ShowDialog()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Runs on the background worker's thread. The loop tests gCurrentUser before sleeping, so when
    ''' a user is already logged in the check starts at once; otherwise it polls every ten minutes
    ''' until login completes. With updates disabled in Config it ends there.
    ''' </summary>
    Private Sub bgwUpdateCheck_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwUpdateCheck.DoWork
        Dim CurrentDate As Date
        Dim dtDateTime As Date
        Dim frm As frmCheckForUpdates
        Dim variables As String

        'Wait for login process to finish
        Do While gCurrentUser Is Nothing
            Thread.Sleep(600000) '10 minutes
        Loop

        If Not Config.UpdatesEnabled Then
            Exit Sub
        End If

        Try


            ' The stored last-check text is parsed with CDate; an empty or unreadable value
            ' throws, and the empty Catch below ends the check without any message.
            CurrentDate = CDate(Config.UpdatesLastCheckDate)

            ' Saved as Now.ToString, so the next run's CDate reads it back in the same culture's
            ' date format.
            Config.UpdatesLastCheckDate = Now.ToString

            ' Example: a last check at 10:00 gives a threshold of 10:00 the following day; a run
            ' at 09:59 that day skips the web call, one at 10:00 or later makes it.
            dtDateTime = DateAdd(DateInterval.Day, 1, CurrentDate)

            If Now >= dtDateTime Then
                'If it's been 24 hours since the last check
                'then go off and check for updates.

                Dim UpdateService As New wsPelviriaUpdates.UpdateWebService()

                ' 30000 ms is a 30-second limit on the web service call; a timeout throws and is
                ' swallowed by the Catch like any other failure.
                UpdateService.Timeout = 30000

                Dim localVersion As String = Application.ProductVersion

                variables = UpdateService.GetLatestV4Version
                Dim netVersion As String = variables

                ' Both version strings are turned into numbers by
                ' VersionChecker.ConvertVersionToNumber; only a strictly higher remote number
                ' opens the dialog, while equal or lower versions do nothing.
                If VersionChecker.ConvertVersionToNumber(localVersion) < VersionChecker.ConvertVersionToNumber(netVersion) Then
                    'newer
                    frm = New frmCheckForUpdates() With {
                        .Owner = Me,
                        .GoStraightToSuccessPanel = True
                    }
                    frm.ShowDialog()
                    frm.Dispose()
                End If

            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resolves the view factory from the Unity container, creates the product locations view with
    ''' argument 0 and shows it modally as a WPF window; the CType throws InvalidCastException if
    ''' the returned view is not a System.Windows.Window.
    ''' </summary>
    Private Sub ProductLocationsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductLocationsToolStripMenuItem.Click

        CType(Pelviria.Pro.WPF.IoC.Container.Resolve(Of Pelviria.Pro.WPF.Views.ViewFactory.IViewFactory)().CreateProductLocationsView(0), System.Windows.Window).ShowDialog()

    End Sub


    ''' <summary>
    ''' Report designer, reused as one window through the ReportDesignerForm field like the other
    ''' modeless tools.
    ''' </summary>
    Private Sub PaperWorkDesignerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LabelManagerToolStripMenuItem.Click

        If ReportDesignerForm Is Nothing OrElse ReportDesignerForm.IsDisposed Then
            ReportDesignerForm = New frmPelviriaReportDesigner() With {
                .Owner = Me
            }

        End If

        ReportDesignerForm.Show()
        ReportDesignerForm.BringToFront()

    End Sub


    ''' <summary>
    ''' The completion message appears only when the export dialog returns OK; cancelling or closing
    ''' it shows nothing.
    ''' </summary>
    Private Sub ProductsToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles ExportProductsToolStripMenuItem.Click
        Dim frm As New frmExportProducts
        If frm.ShowDialog() = DialogResult.OK Then

            MessageBox.Show(
                text:="Product Export Complete.",
                caption:="Export Complete",
                buttons:=MessageBoxButtons.OK,
                icon:=MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation first, because republishing every published product can run a long
    ''' time in the background.
    ''' </summary>
    Private Sub RepublishAllProductsToWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RepublishAllProductsToWebsiteToolStripMenuItem.Click

        Try

            Dim Response = MessageBox.Show("Are you sure you want to re-publish all of your published products to your ECommerce channels?" & vbNewLine & vbNewLine &
                                    "This can take quite some time to complete in the background if you have many products to publish." & vbNewLine & vbNewLine &
                                    "You can view the progress of the re-publishing process via the Pelviria ECommerce Channel Manager.", "Confirm Re-publish Products",
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)


            ' Only No leaves; Yes is the one other button, so it proceeds to the republish call.
            If Response = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' Errors raised while starting the republish are reported through the Catch below;
            ' progress itself is followed in the channel manager, not here.
            ECommerce.RepublishAllProducts(Nothing)

        Catch ex As Exception
            MessageBox.Show("Could not re-publish all products - " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Disabling the timer first makes each enable a one-shot delay, so the welcome text is sent
    ''' once per start rather than on every interval.
    ''' </summary>
    Private Sub timPoleDisplayWelcomeDelay_Tick(sender As Object, e As EventArgs) Handles timPoleDisplayWelcomeDelay.Tick

        timPoleDisplayWelcomeDelay.Enabled = False

        ' gPole may be Nothing, for example when no pole display is set up, so the call is
        ' guarded.
        If gPole IsNot Nothing Then
            gPole.DisplayWelcome()
        End If

    End Sub

    ''' <summary>
    ''' Bulk invoicing window, created once and reused until it is closed and disposed.
    ''' </summary>
    Private Sub BulkInvoicingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BulkInvoicingToolStripMenuItem.Click

        If (BulkInvoicingForm Is Nothing OrElse BulkInvoicingForm.IsDisposed) Then


            BulkInvoicingForm = New frmBulkInvoicing With {
                .Owner = Me
            }

        End If

        BulkInvoicingForm.Show()
        BulkInvoicingForm.BringToFront()

    End Sub

    ''' <summary>
    ''' Opens the online help in the default browser; failures are shown as a message only.
    ''' </summary>
    Private Sub ViewOnlineHelpmoreUpToDateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewOnlineHelpmoreUpToDateToolStripMenuItem.Click
        Try
            Process.Start("https://www.pelviria.example/Help/V5/index")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Date-range reports share this shape: frmPickSalesReportDates is shown modally, Cancel leaves
    ''' through Exit Sub (the Finally still resets the cursor), and the chosen dates pass through
    ''' DayStart and DayEnd before the report is built.
    ''' </summary>
    Private Sub tsmFinanceReportSales_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportSales.Click

        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            ' The HTML is built on the UI thread, so the window stays busy under the wait cursor
            ' until the report returns.
            Dim html As String = Global.IXTETOR.Reports.Sales.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)

            ' ShowWpfReport receives the title, the HTML, a help page address and the page
            ' orientation to use for display and printing.
            ShowWpfReport("Sales Report", html, "https://www.pelviria.example/Help/V5/reports-sales", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Sales Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Aged debtors takes no date range, so no picker is shown; it is laid out in landscape.
    ''' </summary>
    Private Sub tsmFinanceReportWhoOwesYouMoney_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportWhoOwesYouMoney.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.AgedDebtors.HTML(Nothing)

            ShowWpfReport("Who Owes You Money (Aged Debtors) Report", html, "https://www.pelviria.example/Help/V5/reports-who-owes-you-money-aged-debtors", Telerik.Windows.Documents.Model.PageOrientation.Landscape)

        Catch ex As Exception
            MessageBox.Show("Failed to load Who Owes You Money Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Aged creditors, built and shown like aged debtors with no date range and in landscape.
    ''' </summary>
    Private Sub tsmFinanceReportWhoYouOweMoney_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportWhoYouOweMoney.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.AgedCreditors.HTML(Nothing)

            ShowWpfReport("Who You Owe Money (Aged Creditors) Report", html, "https://www.pelviria.example/Help/V5/reports-who-you-owe-money-aged-creditors", Telerik.Windows.Documents.Model.PageOrientation.Landscape)

        Catch ex As Exception
            MessageBox.Show("Failed to load Who Owes You Money Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Payments received over a picked date range, in portrait.
    ''' </summary>
    Private Sub tsmFinanceReportPaymentsReceived_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportPaymentsReceived.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim html As String = Global.IXTETOR.Reports.PaymentsReceived.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)

            ShowWpfReport("Payments Received Report", html, "https://www.pelviria.example/Help/V5/reports-payments-received", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Payments Received Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Same date-range flow as payments received, grouped by till.
    ''' </summary>
    Private Sub tsmFinanceReportPaymentsReceivedByTill_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportPaymentsReceivedByTill.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim html As String = Global.IXTETOR.Reports.PaymentsReceivedByTill.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)

            ShowWpfReport("Payments Received by Till Report", html, "https://www.pelviria.example/Help/V5/reports-payments-received-by-till", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Payments Received by Till Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Same date-range flow as payments received, grouped by customer.
    ''' </summary>
    Private Sub tsmFinanceReportPaymentsReceivedByCustomer_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportPaymentsReceivedByCustomer.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim html As String = Global.IXTETOR.Reports.PaymentsReceivedByCustomer.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)


            ShowWpfReport("Payments Received by Customer Report", html, "https://www.pelviria.example/Help/V5/reports-payments-received-by-customer", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Payments Received by Customer Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sales by product category over a picked range, shown in landscape rather than portrait.
    ''' </summary>
    Private Sub tsmFinanceReportSalesByProductCategory_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportSalesByProductCategory.Click

        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim html As String = Global.IXTETOR.Reports.SalesByProductCategory.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)

            ShowWpfReport("Sales by Product Category Report", html, "https://www.pelviria.example/Help/V5/reports-sales-by-product-category", Telerik.Windows.Documents.Model.PageOrientation.Landscape)


            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Sales by Product Category Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Uses frmPickReportDate for a single date and feeds that same date to both bounds, so the
    ''' payments received report covers one day: picking a given date yields DayStart of that date
    ''' to DayEnd of that date.
    ''' </summary>
    Private Sub tsmFinanceReportEndOfDayZ_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportEndOfDayZ.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickReportDate()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            ' Same report class as the payments received item; only the one-day range and the
            ' title differ.
            Dim html As String = Global.IXTETOR.Reports.PaymentsReceived.HTML(selectionForm.SelectionDate.DayStart, selectionForm.SelectionDate.DayEnd, Nothing)

            ShowWpfReport("End of Day Z Report", html, "https://www.pelviria.example/Help/V5/reports-end-of-day-z-report", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Payments Received Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Sales by supplier over a picked date range, in portrait.
    ''' </summary>
    Private Sub tsmFinanceReportSalesBySupplier_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportSalesBySupplier.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim html As String = Global.IXTETOR.Reports.SalesBySupplier.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)

            ShowWpfReport("Sales by Supplier Report", html, "https://www.pelviria.example/Help/V5/reports-sales-by-supplier", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Sales by Supplier Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Purchases over a picked date range, in portrait.
    ''' </summary>
    Private Sub tsmFinanceReportPurchases_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportPurchases.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim html As String = Global.IXTETOR.Reports.Purchases.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)

            ShowWpfReport("Purchases Report", html, "https://www.pelviria.example/Help/V5/reports-purchases", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Purchases Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Trade sales over a picked date range, in portrait.
    ''' </summary>
    Private Sub tsmFinanceReportTradeSales_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportTradeSales.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim html As String = Global.IXTETOR.Reports.TradeSales.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)

            ShowWpfReport("Trade Sales Report", html, "https://www.pelviria.example/Help/V5/reports-trade-sales", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Trade Sales Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Profit and loss over the range chosen in frmPickSalesReportDates, in portrait.
    ''' </summary>
    Private Sub tsmFinanceReportProfitLoss_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportProfitLoss.Click


        Try

            Cursor = Cursors.WaitCursor

            Dim selectionForm = New frmPickSalesReportDates()

            If selectionForm.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            Dim html As String = Global.IXTETOR.Reports.ProfitAndLoss.HTML(selectionForm.StartDate.DayStart, selectionForm.EndDate.DayEnd, Nothing)

            ShowWpfReport("Profit and Loss Report", html, "https://www.pelviria.example/Help/V5/reports-profit-and-loss", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

            selectionForm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Failed to load Profit and Loss Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Stock take takes no date range and is built straight from Reports.StockTake.
    ''' </summary>
    Private Sub tsmProductReportStockTake_Click(sender As Object, e As EventArgs) Handles tsmProductReportStockTake.Click
        Try
            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.StockTake.HTML(Nothing)

            ShowWpfReport("Stock Take Report", html, "https://www.pelviria.example/Help/V5/reports-stock-take", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

        Catch ex As Exception
            MessageBox.Show("Failed to load Stock Take Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Total stock value, no date range, portrait.
    ''' </summary>
    Private Sub tsmProductReportTotalValueOfStock_Click(sender As Object, e As EventArgs) Handles tsmProductReportTotalValueOfStock.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.TotalValueOfStock.HTML(Nothing)

            ShowWpfReport("Total Value of Stock Report", html, "https://www.pelviria.example/Help/V5/reports-total-value-of-stock", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

        Catch ex As Exception
            MessageBox.Show("Failed to load Total Value of Stock Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Retail price list, no date range, portrait.
    ''' </summary>
    Private Sub tsmProductReportRetailPriceList_Click(sender As Object, e As EventArgs) Handles tsmProductReportRetailPriceList.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.RetailPriceList.HTML(Nothing)

            ShowWpfReport("Retail Price List", html, "https://www.pelviria.example/Help/V5/reports-retail-price-list", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

        Catch ex As Exception
            MessageBox.Show("Failed to load Retail Price List Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Loyalty points, no date range, portrait.
    ''' </summary>
    Private Sub tsmFinanceReportLoyaltyPoints_Click(sender As Object, e As EventArgs) Handles tsmFinanceReportLoyaltyPoints.Click

        Try

            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.LoyaltyPoints.HTML(Nothing)

            ShowWpfReport("Loyalty Points Report", html, "https://www.pelviria.example/Help/V5/reports-loyalty-points", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

        Catch ex As Exception
            MessageBox.Show("Failed to load Loyalty Points Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Trade price list, no date range, portrait.
    ''' </summary>
    Private Sub tsmProductReportTradePriceList_Click(sender As Object, e As EventArgs) Handles tsmProductReportTradePriceList.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.TradePriceList.HTML(Nothing)

            ShowWpfReport("Trade Price List", html, "https://www.pelviria.example/Help/V5/reports-trade-price-list", Telerik.Windows.Documents.Model.PageOrientation.Portrait)

        Catch ex As Exception
            MessageBox.Show("Failed to load Trade Price List Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Active jobs list, no date range, landscape.
    ''' </summary>
    Private Sub tsmProductionReportActiveJobsList_Click(sender As Object, e As EventArgs) Handles tsmProductionReportActiveJobsList.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.ActiveJobsList.HTML(Nothing)

            ShowWpfReport("Active Jobs List Report", html, "https://www.pelviria.example/Help/V5/reports-active-jobs-list", Telerik.Windows.Documents.Model.PageOrientation.Landscape)

        Catch ex As Exception
            MessageBox.Show("Failed to load Active Jobs List Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Products needed for stock, no date range, landscape; errors are shown with the full
    ''' exception text like the other reports.
    ''' </summary>
    Private Sub tsmPurchasingReportProductsNeededForStock_Click(sender As Object, e As EventArgs) Handles tsmPurchasingReportProductsNeededForStock.Click
        Try

            Cursor = Cursors.WaitCursor

            Dim html = Global.IXTETOR.Reports.ProductsNeededForStock.HTML(Nothing)

            ShowWpfReport("Products Needed for Stock Report", html, "https://www.pelviria.example/Help/V5/reports-products-needed-for-stock", Telerik.Windows.Documents.Model.PageOrientation.Landscape)

        Catch ex As Exception
            MessageBox.Show("Failed to load Products Needed for Stock Report, the following error was given: " & vbNewLine & vbNewLine & ex.ToString)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


End Class
