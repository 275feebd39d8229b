' Menu actions on the main form open reports, connection, e-commerce, accounts, VAT,
' reconciliation and commodity-code windows, mostly by resolving IViewFactory from the IoC
' container and passing this form's Handle so each WPF window gets a Win32 owner. The form also
' owner-draws the active jobs list, runs a closing sequence (feedback, saving user settings, a
' backup prompt) and rescales images, sizes and fonts when the monitor DPI changes. Shared state
' includes the globals gCurrentConnection, gCurrentUser and gReceipt, plus _activeJobsImageList,
' which the DPI code sets and the list drawing reads. On a DPI change, DpiChanged calls
' DoDpiScaling, which swaps image lists while redraw is suspended and then posts AfterDpiChange to
' run once the current message is finished.
Imports Pelviria.Accounts
Imports IXTETOR.Payments
Imports IXTETOR.Tasks
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Views.Finance
Imports IXTETOR.Users
Imports IXTETOR.db
Imports System.ComponentModel
Imports IXTETOR.DAL.Interfaces
Imports IXTETOR.Suppliers
Imports IXTETOR.History
Imports IXTETOR.Payments.Transfers
Imports IXTETOR.Payments.Accounts
Imports IXTETOR.Orders
Imports IXTETOR.Enums
Imports Pelviria.Classes
Imports Pelviria.Feedback.Classes
Imports IXTETOR.Purchases
Imports Pelviria.Pro.WPF.Connections
Imports IXTETOR.Config
Imports System.Windows.Interop
Imports IXTETOR.Users.Permissions
Imports Pelviria.Pro.WPF.Views.Ecommerce
Imports Pelviria.Pro.WPF.Views.Purchases
Imports IXTETOR.Reports
Imports Pelviria.Pro.WPF.Views.Debugging
Imports Pelviria.Pro.WPF.ViewModels.Debugging
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports Pelviria.[Shared]
Imports Pelviria.Pro.WPF.Views.Suppliers
Imports Pelviria.MessageBus
Imports Pelviria.User
Imports Unity
Imports AquilaControls
Imports Telerik.Windows.Documents.Model

Partial Public Class frmMain
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber


#Region "REPORTS >> PURCHASING"

    ''' <summary>
    ''' Shows the products-to-be-purchased report in landscape. The Finally block restores the
    ''' default cursor whether the report opens or throws, and any failure is shown with the full
    ''' exception text.
    ''' </summary>
    Private Sub tsmPurchasingReportProductsNeededForOrders_Click(
            sender As Object, e As EventArgs) Handles tsmPurchasingReportProductsNeededForOrders.Click
        Try
            Cursor = Cursors.WaitCursor
            ShowWpfReport("Products to be Purchased Report", ProductsNeededForOrders.HTML(Nothing),
                          "https://www.vendorhelp.example/Help/V5/reports-products-needed-for-orders",
                          PageOrientation.Landscape)
        Catch ex As Exception
            MessageBox.Show(
                "Failed to load Products to be Purchased Report, the following error was given: " & vbNewLine & vbNewLine &
                ex.ToString)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Asks the user to pick a supplier first, then builds the report for that supplier's id only.
    ''' </summary>
    Private Sub tsmPurchasingReportProductsNeededBySupplier_Click(
            sender As Object, e As EventArgs) Handles tsmPurchasingReportProductsNeededBySupplier.Click
        Try
            Cursor = Cursors.WaitCursor

            ' DirectCast to the concrete ViewFactory is required to reach
            ' CreateSupplierPickerView; if the container returned another IViewFactory
            ' implementation, the cast would throw InvalidCastException, which the Catch below
            ' reports.
            Dim supplierPicker = DirectCast(IoC.Container.Resolve(Of IViewFactory)(), ViewFactory).CreateSupplierPickerView

            Dim ret = supplierPicker.ShowDialog
            ' Declining the picker leaves before any report is built; Exit Sub inside Try still
            ' runs the Finally, so the cursor is reset.
            If Not ret Then
                Exit Sub
            End If


            ShowWpfReport("Products Needed by Supplier Report",
            ProductsNeededBySupplier.HTML(supplierPicker.SupplierPickerViewModel.SupplierId, Nothing),
            "https://www.vendorhelp.example/Help/V5/reports-viewer",
            PageOrientation.Landscape)
        Catch ex As Exception
            MessageBox.Show(
                "Failed to load Products Needed by Supplier Report, the following error was given: " & vbNewLine & vbNewLine &
                ex.ToString)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The viewer is shown modelessly, so this returns at once and the caller's Finally resets the
    ''' cursor as soon as the window appears, not when it closes. Handle is passed so the WPF viewer
    ''' is owned by this form. Orientation defaults to portrait.
    ''' </summary>
    Private Sub ShowWpfReport(ByVal title As String, htmlContent As String, helpUrl As String,
                              Optional orientation As PageOrientation = PageOrientation.Portrait)
        Dim factory = IoC.Container.Resolve(Of IViewFactory)()
        Dim reportViewer = factory.CreateReportViewerView(title, htmlContent, helpUrl, orientation, Handle)
        reportViewer.Show()
    End Sub

#End Region

#Region "Connections"

    ''' <summary>
    ''' Opens the connection manager modally and rebuilds the connection menu only after it closes,
    ''' so added, edited or deactivated connections show up.
    ''' </summary>
    Private Sub ConnectionManagerToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles ConnectionManagerToolStripMenuItem.Click
        Dim ConnectionManagerView = IoC.Container.Resolve(Of IViewFactory)().CreateConnectionManagerView(Nothing, (Handle))

        'show it
        ConnectionManagerView.ShowDialog()

        'update connections list
        PopulateRenvaTraMenu()
    End Sub

    ''' <summary>
    ''' Rebuilds the connection dropdown from scratch. Clearing first keeps repeated calls from
    ''' duplicating entries. Items are sorted by company name and then description, so "B - Shop",
    ''' "A - Warehouse" and "A - Office" appear as A - Office, A - Warehouse, B - Shop. Inactive
    ''' connections are skipped.
    ''' </summary>
    Private Sub PopulateRenvaTraMenu()
        Dim allConnections = New Pro.WPF.Connections.Connections

        RenvaTraToolStripMenuItem.DropDownItems.Clear()

        For Each Conn As Connection In allConnections.OrderBy(Function(x) x.CompanyName).
                ThenBy(Function(x) x.CompanyDescription)
            If (Conn.IsActive) Then
                Dim ts As ToolStripMenuItem
                ts = New ToolStripMenuItem(Conn.CompanyName & " - " & Conn.CompanyDescription, Nothing,
                                           AddressOf RenvaTraToolStripChildMenuItem_Click)
                ' The Connection travels in Tag so the shared click handler can tell which entry
                ' was chosen.
                ts.Tag = Conn
                RenvaTraToolStripMenuItem.DropDownItems.Add(ts)
                ' Only the entry that Equals the current connection is ticked; if no connection is
                ' set yet, nothing is ticked.
                If gCurrentConnection IsNot Nothing AndAlso Conn.Equals(gCurrentConnection) Then
                    ts.Checked = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Makes conn the global current connection and derives the values that depend on it.
    ''' </summary>
    Private Sub InitialiseServerConnection(conn As Connection)
        gCurrentConnection = conn
        ' Removes spaces only, so "Acme Trading Ltd" becomes "AcmeTradingLtd"; other characters
        ' are kept.
        CompanyNameTrimmed = gCurrentConnection.CompanyName.Replace(" ", "")
        UpdateStatusBar(gCurrentConnection)
        If gIsDemoMode Then
            ' The suffix is appended to whatever the title currently holds.
            Text = Text & " - DEMO MODE"
        End If
    End Sub
#End Region

#Region "eCommerce"

    ''' <summary>
    ''' Keeps a single e-commerce window. A new one is created when none exists or the previous one
    ''' is no longer loaded (for example after it was closed); otherwise the existing window is
    ''' shown again.
    ''' </summary>
    Private Sub PelviriaECommerceManagerToolStripMenuItem_Click(
            ByVal sender As Object, ByVal e As EventArgs) Handles PelviriaECommerceManagerToolStripMenuItem.Click
        If ECommerceChannelManager Is Nothing OrElse Not ECommerceChannelManager.IsLoaded Then
            ECommerceChannelManager = New frmECommerceManager(gCurrentUser.PelviriaUserId)
            SetOwner(Me, ECommerceChannelManager)
        End If

        ' A modeless WPF window hosted from a WinForms message loop needs this call to receive
        ' keyboard input such as typed text and Tab navigation.
        Integration.ElementHost.EnableModelessKeyboardInterop(ECommerceChannelManager)
        ECommerceChannelManager.Show()
    End Sub

#End Region

#Region "Active Jobs List View"

    ''' <summary>
    ''' Owner-draws each active job row. Even-indexed rows (0, 2, 4...) get a light grey band. The
    ''' item type picks the icon and text colour: "PURCHASE" rows are green with image 0, all others
    ''' blue with image 1. Offsets are in logical units converted to device pixels, so the icon sits
    ''' 2 and the text 22 logical units from the row's left edge.
    ''' </summary>
    Private Sub lvActiveJobs_DrawItem(sender As Object, e As DrawListViewItemEventArgs) Handles lvActiveJobs.DrawItem
        Dim sf As StringFormat = New StringFormat()
        sf.Alignment = StringAlignment.Near

        If e.ItemIndex Mod 2 = 0 Then
            Using bandBrush As New SolidBrush(Color.FromArgb(245, 245, 245))
                e.Graphics.FillRectangle(bandBrush, e.Bounds)
            End Using
        End If

        ' Each list item's Tag must hold an ActiveJobsListItem; CType throws for anything else.
        Dim alj As ActiveJobsListItem = CType(e.Item.Tag, ActiveJobsListItem)
        Dim itemNumberOffset As Integer = LogicalToDeviceUnits(9)
        Dim scb As SolidBrush = Nothing
        If _activeJobsImageList.Images.Count > 0 Then

            If alj.ItemType = "PURCHASE" Then
                scb = New SolidBrush(Color.FromArgb(0, 190, 0))
                e.Graphics.DrawImage(_activeJobsImageList.Images(0), e.Bounds.X + LogicalToDeviceUnits(2), e.Bounds.Y)
                e.Item.ImageIndex = 1
            Else
                scb = New SolidBrush(Color.FromArgb(0, 50, 190))
                e.Graphics.DrawImage(_activeJobsImageList.Images(1), e.Bounds.X + LogicalToDeviceUnits(2), e.Bounds.Y)
                e.Item.ImageIndex = 0
            End If
        End If

        e.Graphics.DrawString(e.Item.Text, lvActiveJobs.Font, scb, e.Bounds.X + LogicalToDeviceUnits(22),
                              e.Bounds.Y, sf)
        ' The format and brush are created on every draw call, so they are disposed here to
        ' release their GDI+ handles.
        sf.Dispose()
        If scb IsNot Nothing Then scb.Dispose()
    End Sub

    ''' <summary>
    ''' Paints the column header as a solid blue bar with white text inset 2 logical units, drawn
    ''' over the default background.
    ''' </summary>
    Private Sub lvActiveJobs_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) _
        Handles lvActiveJobs.DrawColumnHeader
        e.DrawBackground()

        Dim scb As SolidBrush = New SolidBrush(Color.FromArgb(255, 0, 100, 195))
        e.Graphics.FillRectangle(scb, e.Bounds)

        Dim sf As StringFormat = New StringFormat()
        sf.Alignment = StringAlignment.Near
        e.Graphics.DrawString(e.Header.Text, lvActiveJobs.Font, Brushes.White, e.Bounds.X + LogicalToDeviceUnits(2),
                              e.Bounds.Y + LogicalToDeviceUnits(2), sf)
        sf.Dispose()
        scb.Dispose()
    End Sub

    Private Sub lvActiveJobs_Resize(ByVal sender As Object, e As EventArgs) Handles lvActiveJobs.Resize
        SnapActiveJobsListColumnWidthToClient()
    End Sub

    ''' <summary>
    ''' Sizes the single column. If the list is wider than the longest text or holds no items, the
    ''' column fills the list; otherwise the column takes the longest text width so nothing is
    ''' clipped. With width 300 and longest 250 the column becomes 300; with width 200 and longest
    ''' 250 it becomes 250.
    ''' </summary>
    Private Sub SnapActiveJobsListColumnWidthToClient()
        Try
            If lvActiveJobs.Width > _longestActiveJobsListString Or lvActiveJobs.Items.Count <= 0 Then
                lvActiveJobs.Columns(0).Width = lvActiveJobs.Width
                If lvActiveJobs.Width < OriginalActiveJobsWidth Then
                    lvActiveJobs.Width += 1
                End If
            Else
                lvActiveJobs.Columns(0).Width = _longestActiveJobsListString
            End If

            ' Stored so the next resize can compare against this width.
            OriginalActiveJobsWidth = lvActiveJobs.Width
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Runs only once a connection and a user are established; closing before then skips
    ''' everything. The order is feedback, saving settings, then the backup check. Because e.Cancel
    ''' is never set, the form closes on every path, including after a failed settings save.
    ''' </summary>
    Private Sub frmMain_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If gCurrentConnection IsNot Nothing AndAlso gCurrentUser IsNot Nothing Then

            DoClosingFeedback()

            Try
                'tell pelviria to save user settings
                Dim user = IoC.Container.Resolve(Of IPelviriaUser)()
                user.UserSettings.SaveSettings()
            Catch ex As Exception
                MessageBox.Show("Could Not Save User Settings." & vbNewLine & vbNewLine & ex.Message,
                                "Could Not Save Settings",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' When the task scheduler is enabled and at least one active backup task
            ' exists, the window closes without the backup prompt. User settings have already been
            ' saved by this point.
            If SysSrvTaskSchedulerEnabled Then
                Dim reptasks = IXTETOR.Tasks.List(Nothing, TaskTypeLookup.Backup, Nothing, Nothing, True, Nothing)
                If reptasks.Count > 0 Then
                    Exit Sub
                End If
            End If

            ' Reached when the scheduler is off or no backup task was found. Only Yes runs a
            ' manual backup; No lets the window close without one.
            If PelviriaDlg.Show(
                "You have not yet configured a scheduled backup for Pelviria." & vbNewLine & vbNewLine &
                "We strongly recommend that you configure Pelviria" &
                " to automatically backup its data on a periodic basis." & vbNewLine & vbNewLine &
                "To learn more about scheduling a backup," &
                " click the blue help icon in the top right of this message." & vbNewLine & vbNewLine &
                "Would you like to perform a manual backup now?", "Backups Not Configured",
                MessageBoxButtons.YesNo, MessageBoxIcon.Warning, "On Close Not Backing Up Dialogue", True, False,
                "We strongly recommend that you configure an automated backup schedule for Pelviria.",
                "https://www.vendorhelp.example/Help/scheduling_repeat_backups") = DialogResult.Yes Then

                Dim fullCompanyName = IXTETOR.Config.CompanyName
                Dim companyDesc = SysSrvCompanyDescription
                ' Builds the display name: company "Acme" with description "Shop" gives "Acme -
                ' Shop"; an empty or Nothing description leaves just "Acme".
                companyDesc = IIf(String.IsNullOrEmpty(companyDesc), String.Empty, (" - " & companyDesc))
                fullCompanyName = fullCompanyName & companyDesc

                Dim serverName As String = IXTETOR.Backup.ServerName(Nothing)

                Dim backupSuccessMessage As String

                ' There is no Catch here, so an exception from the backup leaves this handler, but
                ' only after the cursor has been reset.
                Try
                    Cursor = Cursors.WaitCursor
                    backupSuccessMessage = IXTETOR.Backup.Now(Nothing)
                Finally
                    Cursor = Cursors.Default
                End Try

                ' A non-empty result counts as success and is the location text shown to the user;
                ' an empty or Nothing result is treated as failure.
                If Not String.IsNullOrEmpty(backupSuccessMessage) Then
                    IXTETOR.History.BackupEvent(gCurrentUser.PelviriaUserId,
                                        "Backup Successful, Pelviria Database (Server: '" & serverName &
                                        "' Company: '" & fullCompanyName & "') ",
                                        Global.IXTETOR.History.HistoryEventType.htInformation, Nothing)
                    ' Lets pending messages, such as repaints after the cursor change, run before
                    ' the modal message box appears.
                    System.Windows.Forms.Application.DoEvents()

                    MessageBox.Show(
                        "Your Pelviria database has been backed up to the following location on" &
                        " your Pelviria database server (" & serverName & ")" & vbNewLine & vbNewLine & vbNewLine &
                        backupSuccessMessage & vbNewLine & vbNewLine &
                        "You should make sure that these backup files are regularly copied to" &
                        " removable media such as USB pen drive or writable optical" &
                        " disk, and a copy stored offsite at a safe location.",
                        "Backup Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    System.Windows.Forms.Application.DoEvents()
                    IXTETOR.History.BackupEvent(gCurrentUser.PelviriaUserId,
                                        "Backup Failed, Pelviria Database (Server: '" & serverName &
                                        "' Company: '" & fullCompanyName & "') ",
                                        Global.IXTETOR.History.HistoryEventType.htInformation, Nothing)

                    MessageBox.Show(
                        "There was an error whilst attempting to backup your Pelviria database." &
                        " Pelviria has not been backed up.",
                        "Backup Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub

#Region "Accounts"

#Region "Bulk Statements"

    Private Sub BulkCustomerStatementsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles BulkCustomerStatementsToolStripMenuItem.Click
        LoadBulkCustomerStatements()
    End Sub

    ''' <summary>
    ''' Reuses the statements form unless it was never created or has been disposed, which happens
    ''' when a modeless form is closed. Setting Owner keeps it above this form and minimises it
    ''' along with the form. BringToFront surfaces a copy that is already open.
    ''' </summary>
    Private Sub LoadBulkCustomerStatements()
        If BulkStatementsForm Is Nothing OrElse BulkStatementsForm.IsDisposed Then
            BulkStatementsForm = New Accounts.BulkStatementsForm
            BulkStatementsForm.Owner = Me
        End If
        BulkStatementsForm.Show()
        BulkStatementsForm.BringToFront()
    End Sub

#End Region

#Region "Bulk Invoices"

    ''' <summary>
    ''' Uses the same reuse-or-recreate rule as the bulk statements form, with this form as owner.
    ''' </summary>
    Private Sub BulkInvoicingToolStripMenuItem1_Click(sender As Object, e As EventArgs) _
        Handles BulkInvoicingToolStripMenuItem1.Click
        If BulkInvoicingForm Is Nothing OrElse BulkInvoicingForm.IsDisposed Then
            BulkInvoicingForm = New frmBulkInvoicing
            BulkInvoicingForm.Owner = Me
        End If
        BulkInvoicingForm.Show()
        BulkInvoicingForm.BringToFront()
    End Sub

#End Region

#Region "Internal Transfers"

    ''' <summary>
    ''' Moves the whole current balance of the cashback account into the configured destination
    ''' account. The transfer record is created first so its id can be put in OurRef on both payment
    ''' legs, linking them. The balance is read once and used for both legs, so they always match: a
    ''' balance of 125.40 gives MoneyOut 125.40 on the cashback account and MoneyIn 125.40 on the
    ''' destination.
    ''' </summary>
    Private Sub DoCashBackTransfer()
        'do transfer record
        Dim transfer = IXTETOR.Payments.Transfers.Add("End of day cashback transfer.", DateAndTime.Now, Nothing)

        'do outgoing payment from cashback account
        Dim cashBackAccount = IXTETOR.Config.Finance.CashBackAccountId
        Dim Balance = IXTETOR.Payments.Accounts.Balance(cashBackAccount, Nothing)
        Dim OutgoingPayment As New IXTETOR.db.Payment
        OutgoingPayment.PaymentDate = DateAndTime.Now
        OutgoingPayment.PaymentAccountId = cashBackAccount
        OutgoingPayment.TransactionRef = ""
        OutgoingPayment.PaymentMethodId = IXTETOR.Enums.Payment.PaymentMethodLookup.InternalAccountTransfer
        OutgoingPayment.UserId = gCurrentUser.PelviriaUserId
        OutgoingPayment.PaymentTypeId = IXTETOR.Enums.Payment.PaymentTypeLookup.BankTransfer
        OutgoingPayment.OurRef = transfer.PaymentTransfersId
        OutgoingPayment.Comments = "End of day cashback transfer from cashback account."
        OutgoingPayment.MoneyIn = 0
        OutgoingPayment.MoneyOut = Balance

        'do incoming payment to current account
        Dim IncomingPayment As New IXTETOR.db.Payment
        IncomingPayment.PaymentDate = DateAndTime.Now
        IncomingPayment.PaymentAccountId = IXTETOR.Config.Finance.PaymentSenseCashBackDestinationAccount
        IncomingPayment.TransactionRef = ""
        IncomingPayment.PaymentMethodId = IXTETOR.Enums.Payment.PaymentMethodLookup.InternalAccountTransfer
        IncomingPayment.UserId = gCurrentUser.PelviriaUserId
        IncomingPayment.PaymentTypeId = IXTETOR.Enums.Payment.PaymentTypeLookup.BankTransfer
        IncomingPayment.OurRef = transfer.PaymentTransfersId
        IncomingPayment.Comments = "End of day cashback transfer to current account."
        IncomingPayment.MoneyIn = Balance
        IncomingPayment.MoneyOut = 0

        ' The outgoing leg is added before the incoming one.
        IXTETOR.Payments.Add(OutgoingPayment, Nothing)
        IXTETOR.Payments.Add(IncomingPayment, Nothing)
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Replaces the global receipt printer with a new plain-text card receipt that carries the
    ''' terminal's report text, with currency symbols converted. The EPOS force-preview setting
    ''' decides whether a preview is shown.
    ''' </summary>
    Public Sub PrintCardReport(Sender As Object)
        gReceipt = New ReceiptPrinter
        gReceipt.ReceiptType = ReceiptPrinter.ReceiptTypes.rtCardReceiptPlainText
        gReceipt.CardReceiptMerchantCopyText = ConvertCurrencySymbols(CardTerminal.ReportText)

        gReceipt.Print(EPOS.ReceiptPrinterForcePreview, False)
    End Sub

    ''' <summary>
    ''' Replaces every "£" with the character whose code is held in the EPOS setting; a setting of
    ''' 35, for example, turns each £ into "#". Text without a £ is returned unchanged.
    ''' </summary>
    Private Function ConvertCurrencySymbols(receiptText As String)
        Return receiptText.Replace("£", Chr(CInt(EPOS.ReceiptCurrencyChar)))
    End Function

#Region "Pro - Reconciliations"

    Private Sub ReconciliationsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles ReconciliationsToolStripMenuItem.Click
        ' Shows the reconciliations view modelessly, owned by this form through its handle.
        Dim dlg = IoC.Container.Resolve(Of IViewFactory)().CreateReconciliationsView(Handle)
        dlg.Show()
    End Sub

#End Region

#Region "UK"

    ''' <summary>
    ''' Setting the WPF window's interop Owner to a WinForms handle keeps that window above the
    ''' owner form and minimises it with the form. It is used for any WPF window here, including the
    ''' commodity codes view.
    ''' </summary>
    Public Sub SetOwner(ownerForm As Form, window As System.Windows.Window)
        ' Ensure the ownerForm is the logical owner of the ECommerceChannelManager
        Dim helper = New WindowInteropHelper(window)
        helper.Owner = ownerForm.Handle
    End Sub

    ''' <summary>
    ''' Checks run in order: permission first, then VAT configuration. The view is created only when
    ''' both pass, and each failed check stops without opening anything.
    ''' </summary>
    Private Sub VATReturnsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles VATReturnsToolStripMenuItem.Click
        If Not IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_VIEW_EDIT_VAT_RETURN") Then
            MessageBox.Show("You do not have permission to view or edit VAT returns.", "Permission Denied",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not CheckVATStatusConfigured() Then
            Exit Sub
        End If

        Dim vatDialog = IoC.Container.Resolve(Of IViewFactory)().CreateVatReturnsView(Handle)
        vatDialog.Show()
    End Sub

#End Region

#Region "Feedback"

    Private Sub RatePelviriaProToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles RatePelviriaProToolStripMenuItem.Click
        ' Passes the server licence status from dynamic configuration to the feedback coordinator
        ' when asking for a rating.
        Dim feedbackCoordinator As IFeedbackCoordinator = IoC.Container.Resolve(Of IFeedbackCoordinator)()
        Dim configDynamic As IConfigDynamic = IoC.Container.Resolve(Of IConfigDynamic)()
        feedbackCoordinator.GetRating(configDynamic.ServerLicenseStatus())
        Exit Sub
    End Sub

#End Region

#Region "Commodity Codes"

    Private Sub CommodityCodesToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles CommodityCodesToolStripMenuItem.Click
        ' The owner is set before ShowDialog so the modal window is tied to this form for as long
        ' as it blocks.
        Dim factory = IoC.Container.Resolve(Of IViewFactory)().CreateProductCommodityCodesView(0)
        SetOwner(Me, factory)
        factory.ShowDialog()
    End Sub

#End Region

#Region "CHEAT - Temp "

    ''' <summary>
    ''' Creates a new viewer window on each call and shows it modelessly.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        Dim view = New AssemblyViewer
        view.Show()
    End Sub

    ''' <summary>
    ''' Like the handler above, this builds a fresh window on each call with no reuse.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Dim view = New AssemblyComponentsViewer
        view.Show()
    End Sub

#End Region

#Region "Vat Adjustments"

    ''' <summary>
    ''' Follows the same gatekeeping as VAT returns, but checks the adjustments permission.
    ''' </summary>
    Private Sub VATAdjustmentToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles VATAdjustmentToolStripMenuItem.Click
        If Not IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_VIEW_EDIT_VAT_ADJUSTMENTS") Then
            MessageBox.Show("You do not have permission to view or edit VAT adjustments.", "Permission Denied",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not CheckVATStatusConfigured() Then
            Exit Sub
        End If

        Dim adjustmentDialog = IoC.Container.Resolve(Of IViewFactory)().CreateVatAdjustmentsView(Handle)
        adjustmentDialog.Show()
    End Sub

#End Region

#Region "DPI"

    ''' <summary>
    ''' Redraw is suspended so swapping image lists doesn't paint piecemeal, then layout is redone.
    ''' AfterDpiChange is posted with BeginInvoke so it runs after this message is handled, once
    ''' WinForms has applied its own scaling; sizes and fonts set there are not overwritten.
    ''' </summary>
    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Tracer.Log($"DoDpiScaling(old:{oldDpiScaling}, new:{newDpiScaling})")
        SetRedraw(Me, False)
        ' This is the absolute scale of the new DPI relative to 96. 192 gives 2.0 and picks the
        ' large image lists; 144 gives 1.5 and 96 gives 1.0, and both of those pick the small ones.
        Dim scalingFactor = newDpiScaling / DesignTimeDpi

        Tracer.Log($"...Scale factor: {DpiScalingFactor}, Windows AutoScaleFactor: {AutoScaleFactor.Width}")

        DoActiveJobsListViewDpi(scalingFactor)
        DoMainButtonsViewDpi(scalingFactor)

        SetRedraw(Me, True)

        PerformLayout()
        BeginInvoke(New Action(AddressOf AfterDpiChange))
    End Sub

    ''' <summary>
    ''' Reapplies sizes from logical values converted to device pixels. For example,
    ''' LogicalToDeviceUnits(71) gives 142 at 192 DPI. The status bar panels, the main buttons'
    ''' scale factor, heights and fonts are all reset. The list is invalidated so rows repaint with
    ''' the newly chosen image list.
    ''' </summary>
    Protected Overrides Sub AfterDpiChange()
        Tracer.Log("AfterDpiChange()")
        Tracer.Log($"   Scale factor: {DpiScalingFactor}, Windows AutoScaleFactor: {AutoScaleFactor.Width}")

        StatusBar1.Height = LogicalToDeviceUnits(Styles.StatusBarHeight)
        StatusBar1.Panels(0).Width = LogicalToDeviceUnits(71)
        StatusBar1.Panels(1).Width = LogicalToDeviceUnits(StatusBarPanel1Width)
        StatusBar1.Panels(2).Width = LogicalToDeviceUnits(71)

        lvActiveJobs.Invalidate()

        btnKB.DpiScaleFactor = CType(DpiScalingFactor, Single)
        btnAccounts.DpiScaleFactor = CType(DpiScalingFactor, Single)
        btnCustomers.DpiScaleFactor = CType(DpiScalingFactor, Single)
        btnOrders.DpiScaleFactor = CType(DpiScalingFactor, Single)
        btnPOS.DpiScaleFactor = CType(DpiScalingFactor, Single)
        btnStock.DpiScaleFactor = CType(DpiScalingFactor, Single)
        btnPurchases.DpiScaleFactor = CType(DpiScalingFactor, Single)
        btnSuppliers.DpiScaleFactor = CType(DpiScalingFactor, Single)

        Tracer.Log($"   Settign main button heights to: {LogicalToDeviceUnits(MainButtonsHeight)}")
        btnKB.Height = LogicalToDeviceUnits(MainButtonsHeight)
        btnAccounts.Height = LogicalToDeviceUnits(MainButtonsHeight)
        btnCustomers.Height = LogicalToDeviceUnits(MainButtonsHeight)
        btnOrders.Height = LogicalToDeviceUnits(MainButtonsHeight)
        btnPOS.Height = LogicalToDeviceUnits(MainButtonsHeight)
        btnStock.Height = LogicalToDeviceUnits(MainButtonsHeight)
        btnPurchases.Height = LogicalToDeviceUnits(MainButtonsHeight)
        btnSuppliers.Height = LogicalToDeviceUnits(MainButtonsHeight)

        ' Each font is rebuilt from the File menu's family and size, so the status bar and buttons
        ' match the menu text after scaling, always in the regular style.
        StatusBar1.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
        btnKB.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
        btnAccounts.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
        btnCustomers.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
        btnOrders.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
        btnPOS.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
        btnStock.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
        btnPurchases.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
        btnSuppliers.Font = New Font(FileToolStripMenuItem.Font.FontFamily, FileToolStripMenuItem.Font.Size, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' During initial layout on a monitor already at design-time DPI, no rescaling is needed. Any
    ''' other change, including one during startup on a monitor with a different DPI, is rescaled
    ''' from the old DPI to the new one.
    ''' </summary>
    Private Sub frmMain_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged
        If _initialisingLayout AndAlso StartupMonitorDpi = DesignTimeDpi Then
            ' All is well
        Else
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    ''' <summary>
    ''' Sets a fixed 9-point regular font in the status bar's current family; the factor passed in
    ''' does not change the size.
    ''' </summary>
    Private Sub DoStatusBarDpi(scalingFactor As Double)


        If StatusBar1 IsNot Nothing Then
            StatusBar1.Font = New Font(StatusBar1.Font.FontFamily, 9, FontStyle.Regular)
        End If

    End Sub

    ''' <summary>
    ''' Chooses the icon list that DrawItem reads: a factor of 2.0 picks the 32-pixel list, while
    ''' 1.5 or 1.0 picks the 16-pixel list. The chosen list also becomes the list view's small image
    ''' list.
    ''' </summary>
    Private Sub DoActiveJobsListViewDpi(scalingFactor As Double)
        If lvActiveJobs IsNot Nothing Then
            ' The large lists are used only when the new DPI is at least double 96.
            If scalingFactor >= 2 Then
                _activeJobsImageList = ilActiveJobsList32
            Else
                _activeJobsImageList = ilActiveJobsList16
            End If
            lvActiveJobs.SmallImageList = _activeJobsImageList
        End If
    End Sub

    ''' <summary>
    ''' Picks the 48-pixel or 24-pixel button images at the same 2.0 threshold used for the job
    ''' list. Buttons take images 0 to 7 in a fixed order, so each list needs at least eight images
    ''' or the Images lookups throw.
    ''' </summary>
    Private Sub DoMainButtonsViewDpi(scalingFactor As Double)
        If ButtonImageList48 Is Nothing Or ButtonImageList24 Is Nothing Then
            ' Designer still active.
        Else
            If scalingFactor >= 2 Then
                Tracer.Log("DoMainButtonsViewDpi() - Using 48 pixel images.")
                _mainButtonsImageList = ButtonImageList48
            Else
                Tracer.Log("DoMainButtonsViewDpi() - Using 24 pixel images.")
                _mainButtonsImageList = ButtonImageList24
            End If

            btnKB.ButtonImage = _mainButtonsImageList.Images(0)
            btnAccounts.ButtonImage = _mainButtonsImageList.Images(1)
            btnCustomers.ButtonImage = _mainButtonsImageList.Images(2)
            btnOrders.ButtonImage = _mainButtonsImageList.Images(3)
            btnPOS.ButtonImage = _mainButtonsImageList.Images(4)
            btnStock.ButtonImage = _mainButtonsImageList.Images(5)
            btnPurchases.ButtonImage = _mainButtonsImageList.Images(6)
            btnSuppliers.ButtonImage = _mainButtonsImageList.Images(7)
        End If
    End Sub

#End Region

End Class
