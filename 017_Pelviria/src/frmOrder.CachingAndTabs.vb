' Loads the order form's reference and order data on background tasks, builds tab pages only when
' they are first selected, and keeps the job-hours grid's row and overall totals current. The
' three cache functions each start independent Task.Run lambdas that assign form fields, then
' await them together, so those fields are only dependable once the awaited call returns. Tab
' builders run only after _Initialised is set and only while that tab's flag is still False.
' SaveResults persists changes, stamps the order as modified, then refreshes the orders list and
' active jobs list.
Imports System.Threading.Tasks
Imports IXTETOR
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Reporting.WinForms
Imports IXTETOR.ClientServerEventTypeEnum
Imports AquilaControls
Imports IXTETOR.OrderCompletionRules
Imports IXTETOR.db

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form




    Private Class Allocation
        Public ElementId As Integer
        Public Sku As Integer
    End Class

    ''' <summary>
    ''' The four lambdas run concurrently on pool threads and each writes one form field; WhenAll
    ''' completes once all have finished and rethrows if any lambda threw.
    ''' </summary>
    Private Async Function CacheConfigValuesAsync() As Task

        Dim CurrencySymbol = Task.Run(Sub() CurrencyString = IXTETOR.Config.Finance.RegionCurrencySymbol)
        Dim TaxName = Task.Run(Sub() RegionCurrencyTaxName = IXTETOR.Config.Finance.RegionCurrencyTaxName)
        Dim StockControl = Task.Run(Sub() StockControlMode = IXTETOR.Config.Products.StockControlMode)
        Dim VatRegistration = Task.Run(Sub() IsVatRegistered = IXTETOR.Config.Finance.IsVATRegistered)

        Await Task.WhenAll(CurrencySymbol, TaxName, StockControl, VatRegistration)

    End Function

    ''' <summary>
    ''' Captures the order's completion, invoiced, total and deposit state as read at load time;
    ''' StockControlMode is fetched here as well as in CacheConfigValuesAsync.
    ''' </summary>
    Private Async Function CacheInitialOrderValuesAsync() As Task

        Dim CacheOrderTypes = Task.Run(Sub() OrderTypes = Orders.Types.List)
        Dim CacheOrderStatus = Task.Run(Sub() OrderStatuses = Orders.Statuses.ListSummary)
        Dim CachePaymentTerms = Task.Run(Sub() PaymentTerms = Payments.Terms.List)
        Dim CacheStockControlMode = Task.Run(Sub() StockControlMode = IXTETOR.Config.Products.StockControlMode)
        Dim IsComplete = Task.Run(Sub() IsOrderComplete = Orders.IsComplete(_OrderNo))
        Dim CheckInvoiced = Task.Run(Sub() IsOrderInvoiced = Orders.Invoiced(_OrderNo))
        Dim OrderValue = Task.Run(Sub() OriginalOrderTotal = Orders.Total(_OrderNo))
        Dim OrderDeposit = Task.Run(Sub() OriginalAmountPaid = Orders.Deposit(_OrderNo))

        Await Task.WhenAll(CacheOrderTypes, CacheOrderStatus, CachePaymentTerms, CacheStockControlMode, IsComplete, CheckInvoiced, OrderValue, OrderDeposit)

    End Function


    Private Async Function CacheOrderValuesAsync() As Task

        Dim tasks As New List(Of Task)

        ' Only edit mode loads the order entity and default tax code, so in other modes Order and
        ' DefaultTaxCode keep whatever value they already had.
        If Me.FormCreateReason = FormCreateReasons.fcrEdit Then

            ' The context is assigned on the calling thread before the task starts, so the lambda
            ' that reads OrderContext already sees it.
            Me.OrderContext = IXTETOR.RenvaTraConnector.ContextWithTracking
            Dim CacheOrder = Task.Run(Sub() Order = Orders.Order(OrderNo, OrderContext))
            Dim CacheOrderTaxCode = Task.Run(Sub() DefaultTaxCode = Tax.Default)
            tasks.AddRange({CacheOrder, CacheOrderTaxCode})
        End If

        Dim CacheElementsStatuses = Task.Run(Sub() OrderElementsStatuses = Orders.OrderDetails.StatusesList)
        Dim CacheTaxesList = Task.Run(Sub() TaxList = Tax.List)
        Dim CacheColumns = Task.Run(Sub() Columns = IXTETOR.Config.ListViews.ListColumns(Globals.gCurrentUser.PelviriaUserId, IXTETOR.Config.ListViews.ListViewIds.OrderFormMainDataGrid))
        tasks.AddRange({CacheElementsStatuses, CacheTaxesList, CacheColumns})

        ' In non-edit mode the list holds only the three shared tasks.
        Await Task.WhenAll(tasks)

    End Function


    Private Async Function CacheOrderDetailsAsync() As Task

        Dim CacheOrder = Task.Run(Sub() dtOrderDetails = Orders.OrderDetails.ListDataTable(_OrderNo).ToDataTable)
        ' Awaiting WhenAll over a single task behaves the same as awaiting that task directly.
        Await Task.WhenAll(CacheOrder)

    End Function

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged

        ' Tab changes are ignored until _Initialised is set, so selections made while the form is
        ' being set up start no builders.
        If _Initialised Then

            ' Stays Nothing for unlisted tabs and for tabs whose flag is already True.
            Dim InitialisationAction As TabInitialiser = Nothing

            If TabControl1.SelectedTab Is tpSchedule Then
                If ScheduleTabInitialised = False Then InitialisationAction = AddressOf ConfigureScheduleTab
            ElseIf TabControl1.SelectedTab Is tpAssignments Then
                If JobAssignmentsTabInitialised = False Then InitialisationAction = AddressOf PopulateJobAssignmentListView
            ElseIf TabControl1.SelectedTab Is tpBilling Then
                If PaymentTabInitialised = False Then InitialisationAction = AddressOf InitialiseBillingTab
            ElseIf TabControl1.SelectedTab Is tpDocuments Then
                If DMSTabInitialised = False Then InitialisationAction = AddressOf InitialiseDMS
            ElseIf TabControl1.SelectedTab Is tpHours Then
                If JobHoursInitalised = False Then InitialisationAction = AddressOf PopulateJobHours
            End If

            Try
                ' Exit Sub inside Try still runs Finally, so the cursor is reset even when nothing
                ' was invoked.
                If InitialisationAction Is Nothing Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                InitialisationAction.Invoke

            Finally
                Me.Cursor = Cursors.Default
            End Try

        End If

    End Sub

    Private Sub tsddbPrint_DropDownOpening(sender As Object, e As EventArgs) Handles tsddbPrint.DropDownOpening
        ' Run once only
        Try
            ' More than two drop-down items counts as already populated, so PopulatePrintMenu only
            ' runs while the menu holds two or fewer items.
            If tsddbPrint.DropDownItems.Count > 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            PopulatePrintMenu()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub dgvJobHours_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvJobHours.RowValidated
        Try

            ' Proceeds only with two or more rows; a single row gives 1 - 1 = 0 and is skipped.
            If dgvJobHours.Rows.Count - 1 > 0 Then

                ' Validate start and end times
                If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
                    Dim r = dgvJobHours.Rows(e.RowIndex)
                    Dim sd = r.Cells(e.ColumnIndex).Value

                    If sd IsNot Nothing Then
                        If Not IsDate(sd) Then
                            MessageBox.Show("Date/Time value not recognised. Correct format is dd/mm/yy hh:mm", "Format Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ' Clearing the bad value and leaving early also skips the total
                            ' recalculation for this event.
                            r.Cells(e.ColumnIndex).Value = String.Empty
                            Exit Sub
                        End If
                    End If
                End If

                CalculateJobHoursTotal()
            End If

        Catch ex As Exception
            ' Any exception in the check shows the same format message rather than propagating.
            MessageBox.Show("Date/Time value not recognised. Correct format is dd/mm/yy hh:mm", "Format Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Public Sub CalculateJobHoursTotal()

        If dgvJobHours Is Nothing Then Exit Sub
        ' Exits only when the grid has no rows at all.
        If dgvJobHours.Rows.Count - 1 < 0 Then Exit Sub

        Dim lTotalHours As Decimal
        For Each r As DataGridViewRow In dgvJobHours.Rows
            Dim s As Object = r.Cells(1).Value
            Dim e As Object = r.Cells(2).Value

            ' Example: start 09:00 and end 17:30 put 8.5 in column 3 and add 8.5 to the total; an
            ' end before the start gives a negative value that reduces the total.
            If s IsNot Nothing And e IsNot Nothing Then
                If IsDate(s) And IsDate(e) Then
                    r.Cells(3).Value = CDate(e).Subtract(CDate(s)).TotalHours
                    lTotalHours += CDate(e).Subtract(CDate(s)).TotalHours
                End If
            End If
        Next

        lblTotalHours.Text = "Total Hours " + lTotalHours.ToString("N2")
        ' Right-aligns the label near the end of column 3 by summing the widths of columns 0 to 3,
        ' subtracting the label's own width and adding a fixed 41-pixel offset.
        lblTotalHours.Left = dgvJobHours.Columns(0).Width + dgvJobHours.Columns(1).Width + dgvJobHours.Columns(2).Width + dgvJobHours.Columns(3).Width - lblTotalHours.Width + 41

    End Sub

    Private Sub frmOrder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Scales the base row height to the display, e.g. a scaling of 1.5 gives 27.
        dgvJobHours.RowTemplate.Height = 18 * Globals.gScreenScaling
    End Sub

    Private Async Function SaveResults(Reasons As Integer) As Task(Of Boolean)

        ' When SaveOrderChanges fails, nothing is stamped or refreshed and the function returns
        ' False.
        If SaveOrderChanges(Reasons) Then
            Orders.UpdateLastModified(_OrderNo)

            ' Refresh errors are swallowed so that a successful save still returns True.
            Try
                If Globals.OrdersForm IsNot Nothing AndAlso Not Globals.OrdersForm.IsDisposed Then Globals.OrdersForm.ResetListView()
                Await My.Forms.frmMain.PopulateActiveJobsListAsync()
            Catch ex As Exception
            End Try

            Return True
        End If

        Return False

    End Function

End Class
