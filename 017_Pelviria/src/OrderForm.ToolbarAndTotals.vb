' Backs the order form's toolbar, totals, invoicing, scheduling and product-entry controls,
' reading and writing the shared order record (_order.DbOrder) and the products view model. Totals
' are not stored on the form: GetTotaliser rebuilds a totaliser from the tax-mode dropdown, the
' order's discounts and the current order lines each time, and UpdateTotals, CalculateProfit and
' the payment flow all read from it. Products arrive by drag-and-drop, the SKU button or Enter in
' the SKU box, and all three go through AddItemBySku, which checks the order status before handing
' the SKU to the view model. The _initialised flag gates change handlers, so controls can be set
' during loading or bulk updates without triggering prompts or edits.
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
Imports Pelviria.Shared
Imports Pelviria.MessageBus
Imports System.ComponentModel
Imports Pelviria.Environment
Imports Pelviria.Ebay.Common
Imports Pelviria.PaymentSense.Common

Partial Public Class OrderForm
    Inherits Pelviria.Classes.DpiAwareForm

    Private Sub DataGrid1_DragDrop(sender As Object, e As DragEventArgs)
        Try
            ' Only entries of the form "Stock:<sku>" in a dropped ArrayList are used; other
            ' entries and other data formats are ignored.
            Console.WriteLine("DataGrid1_DragDrop")
            If e.Data.GetDataPresent("System.Collections.ArrayList", False) Then
                Dim lItems As ArrayList = CType(e.Data.GetData("System.Collections.ArrayList"), ArrayList)
                For Each Item As String In lItems
                    Dim lDragDropData As String() = Split(Item, ":")

                    If lDragDropData(0) = "Stock" Then
                        ' The SKU must be an integer. A bad entry throws, stops the loop and shows
                        ' the message, leaving earlier entries added. It is passed on with
                        ' isPelviriaSku True, unlike typed SKUs.
                        Dim lSku As Integer = CInt(lDragDropData(1))
                        AddItemBySku(lSku, True)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts every drag over the grid as a copy; the drop handler checks the data format.
    ''' </summary>
    Private Sub DataGrid1_DragOver(sender As Object, e As DragEventArgs)
        Try
            Console.WriteLine("DataGrid1_DragOver")
            ' Set without looking at the dragged data, so the drop cursor shows even for data
            ' DataGrid1_DragDrop will ignore.
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Used to update the totals based on the contents of the products view model.
    ''' </summary>
    ''' <remarks>
    ''' This method should only be called once (and straight away). After this the 
    ''' view model is responsible for updating and saving the totals.
    ''' </remarks>
    Private Sub UpdateTotals()
        Try
            ' A fresh totaliser is built from the current lines, so the stored totals match the
            ' grid at the moment of the call.
            Dim totaliser As IXTETOR.Orders.Totaliser = GetTotaliser()

            _order.DbOrder.NetTotal = totaliser.NetTotal()
            _order.DbOrder.TaxTotal = totaliser.TaxTotal()
            _order.DbOrder.GrossTotal = totaliser.GrossTotal()
            ' The label shows the order-level discount and the loyalty-points discount summed and
            ' formatted to two decimals, e.g. -5 and -2.5 give "-7.50".
            lblDiscount.Text = String.Format("{0:f2}", totaliser.OrderTotalDiscountGross() + totaliser.LoyaltyPointsDiscountGrossTotal())

            ShowHideDiscountTotals()
        Catch ex As Exception
            Trace.TraceError(IXTETOR.Exceptions.ToString(ex))
            MessageBox.Show(Me, "Could not update order totals." + ControlChars.NewLine & ControlChars.NewLine & ex.Message, "Update Totals Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares a totaliser object based on the contents of the order view model.
    ''' </summary>
    Private Function GetTotaliser() As IXTETOR.Orders.Totaliser
        ' The tax mode comes from the dropdown rather than the order record, so changing the
        ' dropdown changes the next set of totals.
        Dim totaliser As New IXTETOR.Orders.Totaliser(CType(ddlTaxCalculationMode.SelectedValue, IXTETOR.Config.Finance.TaxcalculationModes), _order.DbOrder.DiscountFixedGross, _order.DbOrder.DiscountPercentageGross)
        ' With no products view yet, the totaliser has no items and its totals come only from the
        ' constructor arguments.
        If _orderDetailsProductsView IsNot Nothing Then
            For Each detail As IOrderDetail In _orderDetailsProductsView.ViewModel.OrderDetails
                ' Each line passes only price, quantity, VAT rate and SKU; cost price is not
                ' included, which is why CalculateProfit reads cost from the view model lines
                ' itself.
                totaliser.AddItem(
                    New IXTETOR.Orders.Totaliser.GenericItem With _
                    {
                        .Price = detail.PriceEach,
                        .Quantity = detail.Qty,
                        .TaxPercentage = detail.SelectedVatRate.Rate,
                        .SKU = detail.Sku
                    }
                )
            Next
        End If
        Return totaliser
    End Function

    Private Sub ProfitVisible(ByVal profitVisible As Boolean)
        Try
            If profitVisible Then
                lblProfit.Visible = True
                lblProfitLabel.Visible = True
                ' CalculateProfit can throw, for example on a zero gross total, and the Catch
                ' below then shows the message instead of a figure.
                lblProfit.Text = Format(CalculateProfit(), "0.00")
            Else
                lblProfit.Visible = False
                lblProfitLabel.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Function CalculateProfit() As Decimal
        Dim profit As Decimal = 0
        Dim totaliser As IXTETOR.Orders.Totaliser = GetTotaliser()
        ' The summed discounts are negated to get a positive discount amount before dividing.
        Dim orderTotalDiscount = (totaliser.OrderTotalDiscountGross() + totaliser.LoyaltyPointsDiscountGrossTotal()) * -1
        ' Spreads the whole-order discount evenly across lines as a price factor. Example:
        ' discounts summing to -10 on a gross of 100 give 10/100 = 0.1, so the factor is 0.9. A
        ' gross of zero makes this division throw.
        Dim averageDiscount As Decimal = 1 - (orderTotalDiscount / totaliser.GrossTotal(True))

        ' Reads the products view without a null check, unlike GetTotaliser, so this relies on the
        ' view already being created.
        For Each detail As IOrderDetail In _orderDetailsProductsView.ViewModel.OrderDetails
            ' Example: price 20, factor 0.9, cost 12, quantity 2 gives (18 - 12) * 2 = 12 added to
            ' the profit.
            profit = profit + ((detail.PriceEach * averageDiscount) - detail.CostPrice) * detail.Qty
        Next
        Return profit
    End Function

    ''' <summary>
    ''' Send an email to customer.
    ''' </summary>
    Private Sub lnkCustomerEmail_Click1(sender As Object, e As EventArgs) Handles lnkCustomerEmail.Click
        Try
            ' No address means nothing happens, and an address that fails IsEmailAddress is also
            ' dropped with no message.
            If (_customerEmail = String.Empty) Then
                Return
            End If

            If IXTETOR.Helpers.IsEmailAddress(_customerEmail) Then
                ' Opens the default mail handler through a mailto: link, with the company name and
                ' order number in the subject and a placeholder name when the configured one is
                ' empty.
                Process.Start("mailto:" & _customerEmail & "?subject=Re: Your order with " & IIf(IXTETOR.Config.CompanyName Is String.Empty, "COMPANY_NAME", IXTETOR.Config.CompanyName) & " - order number " & OrderNo)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub UpdateTitleText()
        ' Starts from the base caption in _text each time, so repeated calls replace the status
        ' suffix instead of adding another one.
        Text = _text
        ' A null Invoiced or Paid counts as False. Example: invoiced and unpaid gives "<base> -
        ' invoiced but not paid".
        If _order.DbOrder.Invoiced.GetValueOrDefault() Then
            Text = Text & " - invoiced"
            If _order.DbOrder.Paid.GetValueOrDefault Then
                Text = Text & " and paid"
            Else
                Text = Text & " but not paid"
            End If
        Else
            Text = Text & " - not invoiced"
            If _order.DbOrder.Paid.GetValueOrDefault Then
                Text = Text & " but paid"
            Else
                Text = Text & " and not paid"
            End If
        End If
    End Sub

    Private Sub cbInvoiced_Click(sender As Object, e As EventArgs) Handles cbInvoiced.Click
        ' Records the checkbox state as the click left it; the final line writes it back after the
        ' other steps have run.
        Dim holdOnValue As Boolean = cbInvoiced.Checked
        Try
            If (cbInvoiced.Checked = True) Then
                If (MessageBox.Show("Are you sure you want to mark this order as invoiced?", _
                        "Invoice Customer", _
                        MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question) = DialogResult.No) Then
                    ' Declining restores the order flag and the checkbox, and the Return also
                    ' skips the write-back at the end.
                    _order.DbOrder.Invoiced = False
                    cbInvoiced.Checked = False
                    Return
                End If
            ElseIf (cbInvoiced.Checked = False) Then
                If (MessageBox.Show("Are you sure you want to un-mark this order as invoiced?", _
                    "Invoice Customer", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question) = DialogResult.No) Then
                    _order.DbOrder.Invoiced = True
                    cbInvoiced.Checked = True
                    Return
                End If
            End If

            ' Reached only after a confirmation. The title is refreshed after the flag is written
            ' because UpdateTitleText reads the flag from the order.
            _order.DbOrder.Invoiced = cbInvoiced.Checked
            UpdateTitleText()

            If cbInvoiced.Checked Then
                ' The invoice date is stamped only when marking as invoiced and cleared when the
                ' mark is removed, so the date follows the flag.
                _order.DbOrder.DateInvoiced = Now()
            Else
                _order.DbOrder.DateInvoiced = Nothing
            End If

            ' The invoice-date picker is editable only while the order is invoiced and the
            ' checkbox itself is enabled.
            dtInvoiced.Enabled = _order.DbOrder.Invoiced And cbInvoiced.Enabled
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        cbInvoiced.Checked = holdOnValue
    End Sub

    ''' <summary>
    ''' Open customer details for current order.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' A zero customer id means none is attached; -1 marks the shop-sale customer, which
            ' this form will not open for editing.
            If _customerId = 0 Then
                MessageBox.Show("No customer has been selected for this order", "No Customer Specified", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If _customerId = -1 Then
                MessageBox.Show("The Shop Sale customer is not editable." & vbNewLine & vbNewLine & "Drag and drop a customer onto the customer panel to be able to edit the customer for this order.", "Shop Sale Customer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim customerDetailsForm As New Customers.CustomerDetailsForm
            customerDetailsForm.CustomerId = _customerId
            customerDetailsForm.Reason = FormCreateReasons.fcrEdit

            Dim dres As DialogResult = customerDetailsForm.ShowDialog
            ' The dialog is disposed straight after use. Any result except Cancel reloads the
            ' customer panel, since the details may have changed.
            customerDetailsForm.Dispose()

            If dres <> DialogResult.Cancel Then
                UpdateCustomerDetails()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnAddBySKU_Click(sender As Object, e As EventArgs) Handles btnAddBySKU.Click
        Try
            ' The trimmed text is written back into the box, so a SKU of only spaces counts as
            ' empty.
            txtSKU.Text = txtSKU.Text.Trim

            If txtSKU.Text = String.Empty Then
                MessageBox.Show("Please Enter a SKU", "Add product by SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' AddItemBySku shows its own error messages and does not rethrow, so the box is
            ' cleared even when the product was not added.
            AddItemBySku(txtSKU.Text, False)
            txtSKU.Text = ""
        Catch
            MessageBox.Show("Could not add product to order - please enter a valid SKU.", "Add product by SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Gives 6 when the product has no stock or zero stock. Otherwise it gives 1, with one
    ''' exception: in automatic stock control an allocatable product also gives 6 when free stock
    ''' minus the amount already allocated to this order is not positive.
    ''' </summary>
    Private Function ElementStatus(ByVal product As IXTETOR.db.Product) As Integer
        If (product.StockLevel Is Nothing) OrElse (product.StockLevel = 0) Then
            Return 6
        Else
            If _stockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then
                If Not product.Allocatable Then
                    Return 1
                Else
                    ' Example: 5 free units with 5 already allocated to this order leaves 0, which
                    ' gives 6; 6 free units leaves 1, which gives 1.
                    If ((IXTETOR.Products.StockControl.FreeStockLevel(product.SKU, OrderNo, Nothing) - _productsStockLevelsViewModel.AmountOfStockAllocatedToThisOrderBySku(product.SKU)) > 0) Then
                        Return 1
                    Else
                        Return 6
                    End If
                End If
            Else
                Return 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the table's columns from the public properties of the job-hours type. The table is
    ''' changed in place and also returned. Adding a column name the table already has throws, so
    ''' each table should go through this only once.
    ''' </summary>
    Private Function InitialisedJobHours(ByRef dt As DataTable) As DataTable
        Dim props As PropertyDescriptorCollection =
          TypeDescriptor.GetProperties(GetType(IXTETOR.db.JobHours))
        For i As Integer = 0 To props.Count - 1
            Dim prop As PropertyDescriptor = props(i)
            ' DataTable columns take the underlying type of a nullable property, so a nullable
            ' DateTime becomes a DateTime column.
            If Not (Nullable.GetUnderlyingType(prop.PropertyType) Is Nothing) Then
                dt.Columns.Add(prop.Name, Nullable.GetUnderlyingType(prop.PropertyType))
            Else
                ' Only non-nullable DateTime properties become string columns; every other type is
                ' used as is.
                If prop.PropertyType Is GetType(DateTime) Then
                    dt.Columns.Add(prop.Name, Type.GetType("System.String"))
                Else
                    dt.Columns.Add(prop.Name, prop.PropertyType)
                End If
            End If
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Does the same as InitialisedJobHours, but takes its columns from the order-detail row type,
    ''' with the same nullable and DateTime mapping and the same duplicate-column rule.
    ''' </summary>
    Private Function InitialisedOrderDetails(ByRef dt As DataTable) As DataTable
        Dim props As PropertyDescriptorCollection =
          TypeDescriptor.GetProperties(GetType(IXTETOR.Orders.OrderDetails.OrderDetailRow))
        For i As Integer = 0 To props.Count - 1
            Dim prop As PropertyDescriptor = props(i)
            If Not (Nullable.GetUnderlyingType(prop.PropertyType) Is Nothing) Then
                dt.Columns.Add(prop.Name, Nullable.GetUnderlyingType(prop.PropertyType))
            Else
                If prop.PropertyType Is GetType(DateTime) Then
                    dt.Columns.Add(prop.Name, Type.GetType("System.String"))
                Else
                    dt.Columns.Add(prop.Name, prop.PropertyType)
                End If
            End If
        Next
        Return dt
    End Function

    Private Sub AddItemBySku(ByVal sku As String, ByVal isPelviriaSku As Boolean)
        Try
            ' check whether order may have products added to it.
            If IXTETOR.Orders.Statuses.IsComplete(cbxStatus.SelectedValue, Nothing) Then
                MessageBox.Show("You cannot add products to a completed order." & vbCrLf & vbCrLf & "If you need to add products to this order, change the order to an active status such as 'In Progress' and then add the products.", "Cannot Add Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            If IXTETOR.Orders.Statuses.IsInactive(cbxStatus.SelectedValue, Nothing) Then
                MessageBox.Show("You cannot add products to an order that is cancelled or on hold." & vbCrLf & vbCrLf & "If you need to add products to this order, change the order to an active status such as 'In Progress' and then add the products.", "Cannot Add Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' handle adding of item via the view model.
            _orderDetailsProductsView.ViewModel.AddProduct(sku, isPelviriaSku)

        Catch ex As Exception
            ' This one exception text is shown as an invalid SKU. Any other failure shows its raw
            ' message. Neither case is rethrown.
            If (ex.Message = "There is no row at position 0.") Then
                MessageBox.Show("You have entered an invalid SKU", "Invalid SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Wired to KeyDown despite its name; Enter follows the same trim, empty-check, add and clear
    ''' steps as btnAddBySKU_Click.
    ''' </summary>
    Private Sub txtSKU_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSKU.KeyDown
        If e.KeyCode = Keys.Enter Then
            Try
                txtSKU.Text = txtSKU.Text.Trim

                If txtSKU.Text = String.Empty Then
                    MessageBox.Show("Please Enter a SKU", "Add product by SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                AddItemBySku(txtSKU.Text, False)

                txtSKU.Text = ""
            Catch
                MessageBox.Show("Could not add product to order - please enter a valid SKU.", "Add product by SKU", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub cbScheduled_CheckedChanged(sender As Object, e As EventArgs) Handles cbScheduled.CheckedChanged
        ' Acts only after the form and the schedule tab are both set up, so loading the checkbox
        ' state does not reset the schedule.
        If _initialised Then
            If _scheduleTabInitialised Then
                ' Cleared while the controls and order fields are rewritten, so handlers guarded
                ' by _initialised do nothing until it is restored below.
                _initialised = False
                If cbScheduled.Checked Then
                    ' Set UI
                    dtDate.Format = DateTimePickerFormat.Custom
                    dtDate.CustomFormat = "dd MMMM yyyy"
                    ' Turning scheduling on stamps both due dates and times with the current
                    ' moment and sets both durations to 1.
                    _order.DbOrder.DueDate = Date.Now()


                    dtTime.Format = DateTimePickerFormat.Custom
                    dtTime.CustomFormat = "HH:mm:ss"
                    _order.DbOrder.DueTime = Date.Now()

                    dtDate2.Format = DateTimePickerFormat.Custom
                    dtDate2.CustomFormat = "dd MMMM yyyy"
                    _order.DbOrder.DueDate2 = Date.Now()


                    dtTime2.Format = DateTimePickerFormat.Custom
                    dtTime2.CustomFormat = "HH:mm:ss"
                    _order.DbOrder.DueTime2 = Date.Now()
                    dtDate.Enabled = True
                    dtTime.Enabled = True
                    nudDuration.Enabled = True
                    nudDuration.Value = 1
                    _order.DbOrder.Duration = 1
                    lblDate.Enabled = True
                    lblTime.Enabled = True
                    lblDuration.Enabled = True
                    lblHrs.Enabled = True

                    dtDate2.Enabled = True
                    dtTime2.Enabled = True
                    nudDuration2.Enabled = True
                    nudDuration2.Value = 1
                    _order.DbOrder.DueDuration2 = 1
                    lblDate2.Enabled = True
                    lblTime2.Enabled = True
                    lblDuration2.Enabled = True
                    lblHrs2.Enabled = True
                    ' Update Schedule tab image
                    tpSchedule.ImageIndex = 1
                    ' Set Checkbox Value
                    cbScheduled.Checked = True
                Else
                    ' Set UI
                    dtDate.Format = DateTimePickerFormat.Custom
                    ' A single-space custom format shows the pickers as blank while the matching
                    ' order fields are cleared to Nothing.
                    dtDate.CustomFormat = " "
                    _order.DbOrder.DueDate = Nothing

                    dtTime.Format = DateTimePickerFormat.Custom
                    dtTime.CustomFormat = " "
                    _order.DbOrder.DueTime = Nothing

                    dtDate2.Format = DateTimePickerFormat.Custom
                    dtDate2.CustomFormat = " "
                    _order.DbOrder.DueDate2 = Nothing

                    dtTime2.Format = DateTimePickerFormat.Custom
                    dtTime2.CustomFormat = " "
                    _order.DbOrder.DueTime2 = Nothing

                    dtDate.Enabled = False
                    dtTime.Enabled = False
                    nudDuration.Enabled = False
                    nudDuration.Value = 0
                    ' Both durations go to 0 on the control and the order together, so the two
                    ' stay in step.
                    _order.DbOrder.Duration = 0
                    lblDate.Enabled = False
                    lblTime.Enabled = False
                    lblDuration.Enabled = False
                    lblHrs.Enabled = False

                    dtDate2.Enabled = False
                    dtTime2.Enabled = False
                    nudDuration2.Enabled = False
                    nudDuration2.Value = 0
                    _order.DbOrder.DueDuration2 = 0
                    lblDate2.Enabled = False
                    lblTime2.Enabled = False
                    lblDuration2.Enabled = False
                    lblHrs2.Enabled = False
                    ' Update Schedule tab image
                    tpSchedule.ImageKey = ""
                    ' Set Checkbox Value
                    cbScheduled.Checked = False
                End If
                ' Flags the schedule as edited for other code on the form, then re-enables the
                ' guarded handlers.
                _ScheduleChanged = True
                _initialised = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the data error associated with the Schedule Job Hours Gridview
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvJobHours.DataError

        ' Only format errors get a message; other data-error exceptions raised by the grid get
        ' nothing from this handler.
        If TypeOf e.Exception Is FormatException Then
            ' Display User Friendly message
            MessageBox.Show("Date/Time value not recognised. Correct format is dd/mm/yy hh:mm", "Format Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub UpdateOrderHours()
        ' Writes to the database only when the job-hours table has pending changes, then reloads
        ' _jobHours so it matches what was saved.
        If IXTETOR.Orders.Hours.HasChanges(_dtJobHours) Then
            IXTETOR.Orders.Hours.Update(_dtJobHours, OrderNo, Nothing)
            _jobHours = IXTETOR.Orders.Hours.List(OrderNo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Used to show the payment form when taking payment for an order
    ''' </summary>
    Private Sub tsbTakeMonies_Click(sender As Object, e As EventArgs) Handles tsbTakeMonies.Click

        Try

            ' Make sure the order is saved
            If OrderNo = 0 Or DataChanged() Then
                MessageBox.Show("Please apply changes to this order before taking payment", "Apply Changes Before Taking Payment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim OrderTotal As Decimal = 0
            Dim LoyaltyPoints As Decimal = 0

            If Integer.TryParse(Me.lblTotal.Text, OrderTotal) Then
                ' Do Nothing - Just Wanted TryParse
            End If

            Dim fpmnts As New frmTakePaymentForOrder

            fpmnts.OrderNo = Me.OrderNo
            fpmnts.OriginalAmountPaid = _originalAmountPaid
            fpmnts.OriginalOrderTotal = _originalOrderTotal
            fpmnts.Owner = Me

            ' The follow-up steps run only when the payment form returns OK; any other result just
            ' disposes it.
            If fpmnts.ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Update the payment status
                Call UpdatePaidStatus()

                ' Populate the payment history
                Call Me.PopulatePaymentHistory()

                ' If receipt printer present, then make print receipt function available
                If (IXTETOR.Config.EPOS.ReceiptPrinterPresent And (Globals.gReceipt IsNot Nothing)) Then
                    Me.ReprintLastReceiptToolStripMenuItem.Enabled = True
                End If

                'get original amount paid from db so user cant take money, remove product then take money again which aor data grid doesnt store but orignal is held in the db
                _originalOrderTotal = IXTETOR.Orders.Total(Me.OrderNo, Nothing)

                'Get loyalty points, used as each time this event is called is is added on again e.g. if a user takes £50 points payment the first time round
                'and the total outstanding on the order is £100 when they take the first £50 payment of points, if then for some reason they decided to
                'take the rest on card and payments failed they would then be of a negative balance for that account, so need to reapply the loyalty points
                'to add back on the payment and the reapply to set them to where they should be
                LoyaltyPoints = 0
                ' An empty or non-numeric loyalty-points entry counts as zero, which skips the
                ' reapply step below.
                If Not String.IsNullOrEmpty(fpmnts.txtLoyaltyPoints.Text) Then
                    If IsNumeric(fpmnts.txtLoyaltyPoints.Text) Then
                        LoyaltyPoints = CDec(fpmnts.txtLoyaltyPoints.Text)
                    Else
                        ' Do nothing as this is not a numeric value
                    End If
                End If

                ' Only update the loyalty points if amount specified is greater than 0
                If Decimal.Compare(LoyaltyPoints, 0) > 0 Then

                    ' Add loyalty points back on to payment before applying
                    LoyaltyPoints = LoyaltyPoints + (GetTotaliser().LoyaltyPointsDiscountGrossTotal() * -1)
                    ' Delete any loyalty points on order as the discount value will be different by now because of VAT
                    IXTETOR.Discount.DeleteHiddenLoyaltyPointsProducts(OrderNo, Nothing)
                    ' Reapply loyalty points
                    ReApplyLoyaltyPointsHiddenProductsToDataTable(LoyaltyPoints)
                End If

                ' Update order totals.
                UpdateTotals()
            End If

            ' Disposal is reached only when no exception occurs in the steps above.
            fpmnts.Dispose()

        Catch Ex As Exception

            MessageBox.Show(Ex.Message)

        End Try


    End Sub

    Private Sub tsbAddInternalNote_Click(sender As Object, e As EventArgs) Handles tsbAddInternalNote.Click
        AddInternalNote()
    End Sub

    Private Sub tsbViewStock_Click(sender As Object, e As EventArgs) Handles tsbViewStock.Click

        ' Make new instance of stock form if there is none open
        If IsNothing(Globals.StockForm) OrElse Globals.StockForm.IsDisposed Then
            Globals.StockForm = New frmStock
            Globals.StockForm.Owner = Globals.gMainForm
        End If

        ' Show stock form
        Globals.StockForm.Show()

        ' Bring to Front
        Globals.StockForm.BringToFront()

    End Sub

    Private Sub tsbEditLineItemComments_Click(sender As Object, e As EventArgs) Handles tsbEditLineItemComments.Click
        Try
            ' Any exception from EnterComments is caught and discarded without a message.
            EnterComments()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tsbPriceCalculator_Click(sender As Object, e As EventArgs) Handles tsbPriceCalculator.Click
        Dim fCalc As New frmCalcVAT
        fCalc.ShowDialog()
        fCalc.Dispose()
    End Sub

    Private Sub tsbShowProfit_Click(sender As Object, e As EventArgs) Handles tsbShowProfit.Click
        If tsbShowProfit.Checked Then
            ProfitVisible(True)
        Else
            ProfitVisible(False)
        End If
    End Sub

    Private Sub cbTradeSale_CheckedChanged(sender As Object, e As EventArgs) Handles cbTradeSale.CheckedChanged
        ' The hard-hat icon follows the checkbox at all times, including during loading; the
        ' prompt and price changes happen only after initialisation.
        imgHardHat.Visible = cbTradeSale.Checked
        If _initialised Then
            If cbTradeSale.Checked Then
                MessageBox.Show("You have changed this order to a trade sale, the products in this order will be sold at your trade price.", "Change Order to use Trade Prices", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show("This order is no longer a trade sale, the products in this order will be sold at your retail price.", "Change Order to use Retail Prices", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Going through the property pushes the flag to the order record and the view model;
            ' UpdateTotals then recomputes using the new prices.
            Me.UseTradeMargins = cbTradeSale.Checked
            _orderDetailsProductsView.ViewModel.IsTradeSale = cbTradeSale.Checked
            Call UpdateTotals()
        End If
    End Sub

    Public Property UseTradeMargins As Boolean
        Get
            Return _useTradeMargins
        End Get
        Set(value As Boolean)
            ' Acts only on a real change, and each target is null-checked so the property can be
            ' set before the order or products view exists.
            If Me._useTradeMargins <> value Then
                Me._useTradeMargins = value
                If Me._order.DbOrder IsNot Nothing Then Me._order.DbOrder.UseTradeMargins = value
                If Me._orderDetailsProductsView IsNot Nothing Then Me._orderDetailsProductsView.ViewModel.IsTradeSale = value
            End If
        End Set
    End Property


    Private Sub ReApplyReadOnlyColumns()

    End Sub

    Private Sub txtComments_KeyUp(sender As Object, e As KeyEventArgs) Handles txtComments.KeyUp
        UpdateCommentsCharsLeft()

        ' Starts the warning only at exactly 50 characters, and only for keys other than editing,
        ' navigation and modifier keys.
        If txtComments.TextLength = 50 Then
            Select Case e.KeyCode
                Case Keys.Back, Keys.Tab, Keys.Delete, Keys.Left, Keys.Right, Keys.ShiftKey, Keys.ControlKey, Keys.Home, Keys.End, Keys.Insert

                Case Else
                    If Not timCharsLeftWarning.Enabled Then
                        ' A 1 ms interval makes the first tick fire almost at once; that tick then
                        ' sets the slower 400 ms pace.
                        timCharsLeftWarning.Interval = 1
                        timCharsLeftWarning.Enabled = True
                    End If

            End Select
        End If
    End Sub

    Private Sub timCharsLeftWarning_Tick(sender As Object, e As EventArgs) Handles timCharsLeftWarning.Tick

        ' Counts down from 6 to 1, one step per tick. The label goes on, off, on, off, on, off
        ' over six ticks, so it flashes three times and ends disabled.
        Select Case _charsLeftWarningCounter
            Case 6
                Me.lblCommentsCharsLeft.Enabled = True
                Me.timCharsLeftWarning.Interval = 400
            Case 5
                Me.lblCommentsCharsLeft.Enabled = False
            Case 4
                Me.lblCommentsCharsLeft.Enabled = True
            Case 3
                Me.lblCommentsCharsLeft.Enabled = False
            Case 2
                Me.lblCommentsCharsLeft.Enabled = True
            Case 1
                Me.lblCommentsCharsLeft.Enabled = False
                ' Reset to 6 and the timer stopped, so the next warning plays the full sequence
                ' from the start.
                _charsLeftWarningCounter = 6
                timCharsLeftWarning.Enabled = False
                Exit Sub
        End Select
        _charsLeftWarningCounter -= 1
    End Sub

End Class
